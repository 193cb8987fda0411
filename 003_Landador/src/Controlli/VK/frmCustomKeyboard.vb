Namespace Controlli.VK
Public Class frmCustomKeyboard


    ''' <summary>
    ''' Shows the keyboard and returns the typed text through testo when confirmed
    ''' </summary>
    Public Shared Function ShowKeyboard(formParent As Form, ByRef testo As String, position As Rectangle, Optional isPassword As Boolean = False, Optional ci As System.Globalization.CultureInfo = Nothing, Optional windowTitle As String = "Virtual Keyboard") As DialogResult

        Dim k As frmCustomKeyboard
        k = New frmCustomKeyboard
        k.Text = windowTitle
        k.ctlKeyboard.UseSystemPasswordChar = isPassword
        If ci IsNot Nothing Then
            k.ctlKeyboard.KeyboardCulture = ci
        End If
        k.ctlKeyboard.TypedText = testo

        k.posizionaFinestra(formParent, position)
        ' testo is written back only on OK; Cancel or closing the window leaves the caller's
        ' string unchanged.
        Dim res As DialogResult = k.ShowDialog(formParent)
        If res = System.Windows.Forms.DialogResult.OK Then
            testo = k.ctlKeyboard.TypedText
        End If
        k.Dispose()
        Return res

    End Function

    Private Sub posizionaFinestra(form As Form, r As Rectangle)
        'Logica per la posizione della finestra in modo tale che sia
        'completamente visibile sullo schermo
        Dim s As Screen = Screen.FromControl(form)
        Dim pos As Point = New Point()
        Dim p = form.PointToScreen(r.Location)
        ' Centres the keyboard under the rectangle, then clamps it to the screen edges. Example:
        ' p.X 100, r.Width 200, Width 861 gives 100 + 100 - 430 = -230, so the screen's left edge.
        pos.X = p.X + r.Width \ 2 - Width \ 2
        If pos.X < s.Bounds.Left Then pos.X = s.Bounds.Left
        If pos.X + Width > s.Bounds.Right Then
            pos.X = s.Bounds.Right - Width
        End If
        pos.Y = p.Y + r.Height
        ' When the keyboard would run past the bottom of the screen, it goes above the rectangle,
        ' one pixel clear.
        If pos.Y + Height > s.Bounds.Bottom Then
            pos.Y = p.Y - Height - 1
        End If
        Location = pos
    End Sub

    Private Sub ctlKeyboard_SendKey(ByVal c As System.Windows.Forms.Keys) Handles ctlKeyboard.SendKey
        Select Case c
            Case Keys.Enter
                DialogResult = System.Windows.Forms.DialogResult.OK
            Case Keys.Escape
                DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Select
    End Sub
End Class
End Namespace
