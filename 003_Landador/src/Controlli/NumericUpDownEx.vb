Namespace Controlli
    ''' <summary>
    ''' NumericUpDown of the option dialogs; IntegerValue, SetValue and AddMinMaxToToolTip come from
    ''' the NumericUpDown extensions.
    ''' </summary>
    Public Class NumericUpDownEx
        Inherits NumericUpDown
    End Class
End Namespace
