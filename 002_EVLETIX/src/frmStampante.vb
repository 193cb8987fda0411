Imports System.Drawing.Printing

''' <summary>Chooses the printer of the report among the installed ones; OK writes it into the settings given.</summary>
Public Class frmStampante
    Inherits Form

    Friend ReadOnly cmbStampante As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Bounds = New Rectangle(12, 12, 260, 21)}
    Friend WithEvents btnOK As New Button With {.Text = "OK", .Bounds = New Rectangle(106, 44, 80, 24)}

    Public ReadOnly Property Settings As PrinterSettings

    Public Sub New(ByVal stampante As PrinterSettings)
        Settings = stampante
        Text = "Printer"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(284, 78)
        CancelButton = New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(192, 44, 80, 24)}
        Controls.AddRange(New Control() {cmbStampante, btnOK, CancelButton})
        For Each s As String In PrinterSettings.InstalledPrinters
            cmbStampante.Items.Add(s)
        Next
        cmbStampante.SelectedItem = stampante.PrinterName
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        If cmbStampante.SelectedItem IsNot Nothing Then Settings.PrinterName = cmbStampante.SelectedItem
        DialogResult = DialogResult.OK
    End Sub
End Class
