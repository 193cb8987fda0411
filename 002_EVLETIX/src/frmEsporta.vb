''' <summary>
''' Export 2 of a trend: the rows from a number of samplings (the file's sampling time each) before
''' a moment to a number after it, or their average, for the pens or for every channel of the view.
''' Its choices are kept in the program's settings.
''' </summary>
Public Class frmEsporta
    Inherits Form

    Private ReadOnly mTrend As TrendControl
    Friend ReadOnly dtpMomento As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "dd/MM/yyyy HH:mm:ss", .Bounds = New Rectangle(130, 10, 170, 20)}
    Friend ReadOnly nudPrima As New NumericUpDown With {.Maximum = 100000, .Bounds = New Rectangle(130, 38, 80, 20)}
    Friend ReadOnly nudDopo As New NumericUpDown With {.Maximum = 100000, .Bounds = New Rectangle(130, 66, 80, 20)}
    Friend ReadOnly chkMedia As New CheckBox With {.Text = "Average of the rows", .Bounds = New Rectangle(12, 94, 290, 20)}
    Friend ReadOnly chkTutti As New CheckBox With {.Text = "All channels, not only the pens", .Bounds = New Rectangle(12, 118, 290, 20)}
    Friend WithEvents btnEsporta As New Button With {.Text = "Export", .Bounds = New Rectangle(134, 148, 80, 24)}
    Private WithEvents btnChiudi As New Button With {.Text = "Close", .Bounds = New Rectangle(220, 148, 80, 24)}

    Public Sub New(ByVal trend As TrendControl)
        mTrend = trend
        Text = "Export samplings"
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ClientSize = New Size(312, 182)
        Controls.AddRange(New Control() {New Label With {.Text = "Moment", .Bounds = New Rectangle(12, 12, 115, 20)}, dtpMomento,
                                         New Label With {.Text = "Samplings before", .Bounds = New Rectangle(12, 40, 115, 20)}, nudPrima,
                                         New Label With {.Text = "Samplings after", .Bounds = New Rectangle(12, 68, 115, 20)}, nudDopo,
                                         chkMedia, chkTutti, btnEsporta, btnChiudi})
        dtpMomento.Value = Now
        nudPrima.Value = Setting.ExportSamplingBefore
        nudDopo.Value = Setting.ExportSamplingAfter
        chkMedia.Checked = Setting.ExportMedia
        chkTutti.Checked = Setting.ExportTutti
    End Sub

    Private Sub btnEsporta_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEsporta.Click
        Setting.ExportSamplingBefore = CInt(nudPrima.Value)
        Setting.ExportSamplingAfter = CInt(nudDopo.Value)
        Setting.ExportMedia = chkMedia.Checked
        Setting.ExportTutti = chkTutti.Checked
        Dim t As DateTime = dtpMomento.Value
        mTrend.Esporta2(t.AddSeconds(-Setting.ExportSamplingBefore * mTrend.Sampling), t.AddSeconds(Setting.ExportSamplingAfter * mTrend.Sampling), chkTutti.Checked, chkMedia.Checked)
    End Sub

    Private Sub btnChiudi_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChiudi.Click
        Close()
    End Sub
End Class
