''' <summary>The trend viewer's options: the colours of the charts' background and of their axes; OK keeps them in the settings.</summary>
Public Class frmOpzioni

    Public Sub New()
        InitializeComponent()
        btnSfondo.BackColor = Color.FromArgb(Setting.ChartBackColor)
        btnAssi.BackColor = Color.FromArgb(Setting.ChartForeColor)
    End Sub

    Private Sub btnColore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSfondo.Click, btnAssi.Click
        Dim b As Button = sender
        Using cd As New ColorDialog With {.Color = b.BackColor}
            If cd.ShowDialog(Me) = DialogResult.OK Then b.BackColor = cd.Color
        End Using
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Setting.ChartBackColor = btnSfondo.BackColor.ToArgb
        Setting.ChartForeColor = btnAssi.BackColor.ToArgb
        DialogResult = DialogResult.OK
    End Sub
End Class
