Namespace Controlli
    ''' <summary>
    ''' Numeric box of the dialogs; its range tool tip and typed value come from the extensions
    ''' AddMinMaxToToolTip and IntegerValue.
    ''' </summary>
    Public Class NumericUpDownEx
        Inherits NumericUpDown
    End Class
End Namespace
