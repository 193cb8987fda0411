Namespace Controlli.VK
Public Class frmNumPadControl2

    Friend mControl As Control

    ''' <summary>
    ''' ctl must have a Parent, because its location is converted through Parent. ShowDialog blocks
    ''' until Enter or Escape sets DialogResult.
    ''' </summary>
    Public Shared Sub ShowKeyboard(ByVal ctl As Control)

        Dim frm As New frmNumPadControl2()
        frm.mControl = ctl
        frm.npc.Value = ctl.Text
        frm.posizionaFinestra()
        frm.ShowDialog(ctl)
        frm.Dispose()

    End Sub

    Private Sub posizionaFinestra()

        Dim guiScreen As Screen = Screen.FromControl(Me.mControl)

        Dim ptNewLoc As New Point
        Dim ptCtl As Point = Me.mControl.Parent.PointToScreen(Me.mControl.Location)

        'X : finestra centrata rispetto al controllo
        '(senza uscire dai bordi sinistro e destro dello schermo)
        ptNewLoc.X = ptCtl.X + Me.mControl.Width \ 2 - (Me.Width \ 2)
        ' Example: control at screen X 100, width 80, pad width 355 gives 100 + 40 - 177 = -37,
        ' clamped to the left edge.
        If ptNewLoc.X < guiScreen.Bounds.Left Then ptNewLoc.X = guiScreen.Bounds.Left
        If ptNewLoc.X + Me.Width > guiScreen.Bounds.Right Then ptNewLoc.X = guiScreen.Bounds.Right - Me.Width

        'Y : sotto il bordo inferiore del controllo
        '(se non c'è spazio la mette sopra)
        ptNewLoc.Y = ptCtl.Y + Me.mControl.Height
        If ptNewLoc.Y + Me.Height > guiScreen.Bounds.Bottom Then ptNewLoc.Y = ptCtl.Y - Me.Height - 1

        'setta la nuova locazione della finestra
        Me.Location = ptNewLoc

    End Sub

    Private Sub ctlKeyboard_SendKey(ByVal c As System.Windows.Forms.Keys) Handles npc.SendKey

        Select Case c
            Case Keys.Enter
                ' Only Enter writes back; Escape leaves the field's text unchanged.
                Me.mControl.Text = npc.Value
                Me.DialogResult = DialogResult.Cancel
            Case Keys.Escape
                Me.DialogResult = DialogResult.Cancel
        End Select

    End Sub

End Class
End Namespace
