Namespace Controlli.Design
    ''' <summary>
    ''' Design-time designer of the plain controls (ThreeDLine): the standard control designer.
    ''' </summary>
    Public Class McDesigner
        Inherits System.Windows.Forms.Design.ControlDesigner
    End Class
End Namespace
