' Edits a control's text through a modal on-screen keyboard. The ShowKeyboard overloads forward to
' the three-argument one, which stores the target, preloads its text, places the window and shows
' it modally. Enter copies the typed text into the target and returns OK; Escape returns Cancel
' and leaves the target unchanged.
Namespace Controlli.VK
Public Class frmKeyboardControl

    ''' <summary>
    ''' Target control; it must be set before posizionaFinestra or SendKey run, since both use it.
    ''' </summary>
    Friend mControl As Control

    Public Shared Function ShowKeyboard(ctl As Control) As DialogResult
        Return ShowKeyboard(ctl, False, Nothing)
    End Function

    Public Shared Function ShowKeyboard(ctl As Control, isPassword As Boolean) As DialogResult
        Return ShowKeyboard(ctl, isPassword, Nothing)
    End Function

    Public Shared Function ShowKeyboard(ctl As Control, ci As System.Globalization.CultureInfo) As DialogResult
        Return ShowKeyboard(ctl, False, ci)
    End Function


    Public Shared Function ShowKeyboard(ctl As Control, isPassword As Boolean, ci As System.Globalization.CultureInfo) As DialogResult
        Dim k As frmKeyboardControl
        k = New frmKeyboardControl
        k.ctlKeyboard.UseSystemPasswordChar = isPassword
        If ci IsNot Nothing Then
            k.ctlKeyboard.KeyboardCulture = ci
        End If
        k.mControl = ctl
        k.ctlKeyboard.txt.Text = ctl.Text


        k.posizionaFinestra()
        Dim res As DialogResult = k.ShowDialog(ctl)
        k.Dispose()
        Return res

    End Function
    Private Sub posizionaFinestra()
        'Logica per la posizione della finestra in modo tale che sia
        'completamente visibile sullo schermo
        Dim s As Screen = Screen.FromControl(mControl)
        Dim pos As System.Drawing.Point = New System.Drawing.Point()
        ' Location is relative to the parent, so the parent converts it to screen coordinates; a
        ' control without a parent fails here.
        Dim p = mControl.Parent.PointToScreen(mControl.Location)
        ' Example: p.X 300, control width 100, form width 400 gives 300 + 50 - 200 = 150.
        pos.X = p.X + mControl.Width \ 2 - Width \ 2
        If pos.X < s.Bounds.Left Then pos.X = s.Bounds.Left
        If pos.X + Width > s.Bounds.Right Then
            pos.X = s.Bounds.Right - Width
        End If
        pos.Y = p.Y + mControl.Height
        ' With no room below, the window goes just above the control.
        If pos.Y + Height > s.Bounds.Bottom Then
            pos.Y = p.Y - Height - 1
        End If
        Location = pos
    End Sub

    Private Sub ctlKeyboard_SendKey(ByVal c As System.Windows.Forms.Keys) Handles ctlKeyboard.SendKey
        Select Case c
            Case Keys.Enter
                mControl.Text = ctlKeyboard.TypedText
                DialogResult = System.Windows.Forms.DialogResult.OK
            Case Keys.Escape
                DialogResult = System.Windows.Forms.DialogResult.Cancel
        End Select
    End Sub
End Class
End Namespace
