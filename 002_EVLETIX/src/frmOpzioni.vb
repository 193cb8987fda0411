''' <summary>The trend viewer's options: the colours of the charts' background and of their axes; OK keeps them in the settings.</summary>
Public Class frmOpzioni
    Inherits Form

    Friend WithEvents btnSfondo As New Button With {.FlatStyle = FlatStyle.Flat, .Bounds = New Rectangle(160, 10, 60, 22)}
    Friend WithEvents btnAssi As New Button With {.FlatStyle = FlatStyle.Flat, .Bounds = New Rectangle(160, 40, 60, 22)}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Bounds = New Rectangle(54, 76, 80, 24)}

    Public Sub New()
        Text = "Options"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(232, 110)
        CancelButton = New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(140, 76, 80, 24)}
        Controls.AddRange(New Control() {New Label With {.Text = "Chart background", .Bounds = New Rectangle(12, 14, 145, 20)}, btnSfondo,
                                         New Label With {.Text = "Axes", .Bounds = New Rectangle(12, 44, 145, 20)}, btnAssi, btnOK, CancelButton})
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
