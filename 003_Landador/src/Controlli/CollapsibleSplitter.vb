Namespace Controlli
    ''' <summary>
    ''' Splitter that hides or shows ControlToHide when double-clicked. Dragging still resizes as any
    ''' splitter; the look and animation settings are kept for the designers that set them.
    ''' </summary>
    Public Class CollapsibleSplitter
        Inherits Splitter

        Public Property ControlToHide As Control
        Public Property AnimationDelay As Integer
        Public Property AnimationStep As Integer
        Public Property UseAnimations As Boolean
        Public Property ExpandParentForm As Boolean
        Public Property BorderStyle3D As Border3DStyle
        Public Property VisualStyle As VisualStyles

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            If ControlToHide IsNot Nothing Then ControlToHide.Visible = Not ControlToHide.Visible
        End Sub
    End Class
End Namespace
