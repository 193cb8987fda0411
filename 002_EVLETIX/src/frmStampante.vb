Imports System.Drawing.Printing

''' <summary>Chooses the printer of the report among the installed ones; OK writes it into the settings given.</summary>
Public Class frmStampante

    Public ReadOnly Property Settings As PrinterSettings

    Public Sub New(ByVal stampante As PrinterSettings)
        InitializeComponent()
        Settings = stampante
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
