''' <summary>
''' Export 2 of a trend: the rows from a number of samplings (the file's sampling time each) before
''' a moment to a number after it, or their average, for the pens or for every channel of the view.
''' Its choices are kept in the program's settings.
''' </summary>
Public Class frmEsporta

    Private ReadOnly mTrend As TrendControl

    Public Sub New(ByVal trend As TrendControl)
        InitializeComponent()
        mTrend = trend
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
