' Edits a ReportSettings object in a modal dialog. The constructor copies the given settings into
' the controls through CaricaImpostazioniPresenti, and edits stay in the controls until OK. On OK,
' salvaImpostazioniAttuali writes them back into that same instance, which Settings then returns;
' Cancel writes nothing back. Printer settings travel through the ps component: they are loaded
' from the settings, replaced from the frmStampante dialog and saved back on OK.
Imports Landador.Extensions

Public Class frmReportSettings
    Inherits Form

    Public Sub New(ByVal settings As ReportSettings, ByVal fromTrendViewer As Boolean)
        MyBase.New()

        InitializeComponent()
        _fromTV = fromTrendViewer

        ' The date pickers are enabled here only when the dialog is not opened from the trend
        ' viewer; otherwise they keep their designer state.
        If Not fromTrendViewer Then
            startDate.Enabled = True
            endDate.Enabled = True
        End If

        _settings = settings
        CaricaImpostazioniPresenti()
    End Sub

    Private _fromTV As Boolean

    Private _settings As ReportSettings

    Private Sub CaricaImpostazioniPresenti()
        With _settings
            If .LogoAzienda IsNot Nothing Then
                pbLogo.Image = .LogoAzienda
            End If
            txtNomeAzienda.Text = .NomeAzienda

            Dim canali As Integer = 0
            ' Channels are read up to the first Nothing entry, so entries after a gap are neither
            ' listed nor counted.
            For Each canale In .ListaPenne
                If canale IsNot Nothing Then
                    lbCanali.Items.Add(canale)
                    canali += 1
                Else : Exit For
                End If
            Next

            lblCanali.Text = canali
            startDate.Value = .DataIniziale
            endDate.Value = .DataFinale

            ' Bitwise And on the flag enums gives a nonzero value when the flag is set, which
            ' converts to True.
            chkLineaContinua.Checked = (.Grafico And ReportSettings.TipoGrafico.LineaContinua)
            chkIstogramma.Checked = (.Grafico And ReportSettings.TipoGrafico.Istogramma)

            chkGrafico.Checked = (.StampaElementi And ReportSettings.Elementi.Grafico)
            ' The chart-type group follows the chart checkbox both here and in
            ' chkGrafico_CheckedChanged.
            gbTipoGrafico.Enabled = chkGrafico.Checked
            chkTabella.Checked = (.StampaElementi And ReportSettings.Elementi.Tabella)
            chkAllarmi.Checked = (.StampaElementi And ReportSettings.Elementi.Allarmi)

            ' ps takes its printer settings through a PrintDocument, so one wraps the stored
            ' settings.
            Dim pa As New Drawing.Printing.PrintDocument
            pa.PrinterSettings = .SettingsStampante
            ps.Document = pa

        End With
    End Sub



    
    Private Sub chkGrafico_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGrafico.CheckedChanged
        gbTipoGrafico.Enabled = chkGrafico.Checked
    End Sub

    Private Sub btnLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogo.Click
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                Dim im As Drawing.Image = Drawing.Image.FromFile(ofd.FileName)
                ' A logo over 200 pixels in either dimension, such as 250x100, is disposed.
                ' Setting pbLogo to Nothing then also clears any previous logo.
                If (im.Width > 200 Or im.Height > 200) Then
                    im.Dispose()
                    im = Nothing
                    MsgBox(TestiLoc.LogoTroppoGrande.FormatWith(200, 200))
                End If

                pbLogo.Image = im
            Catch ex As Exception
                ' When loading fails, pbLogo keeps its current image.
                MsgBox(TestiLoc.ErorreCaricamentoImmagine)
            End Try

        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        salvaImpostazioniAttuali()
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnnulla.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub btnPrinterSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrinterSettings.Click
        ' The printer dialog starts from the stored settings rather than from the ones currently
        ' held in ps.
        Dim frm As New frmStampante(_settings.SettingsStampante)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ps.PrinterSettings = frm.Settings
        End If
    End Sub


    ''' <summary>
    ''' Both flag fields are rebuilt from their empty values and then ORed. For example, checking
    ''' both chart types gives LineaContinua Or Istogramma.
    ''' </summary>
    Private Sub salvaImpostazioniAttuali()
        With _settings
            .LogoAzienda = pbLogo.Image
            .NomeAzienda = txtNomeAzienda.Text
            .DataIniziale = startDate.Value
            .DataFinale = endDate.Value
            .Grafico = ReportSettings.TipoGrafico.Nessuno

            If chkLineaContinua.Checked Then
                .Grafico = _settings.Grafico Or ReportSettings.TipoGrafico.LineaContinua
            End If

            If chkIstogramma.Checked Then
                .Grafico = _settings.Grafico Or ReportSettings.TipoGrafico.Istogramma
            End If

            .StampaElementi = ReportSettings.Elementi.Niente
            If chkGrafico.Checked Then .StampaElementi = .StampaElementi Or ReportSettings.Elementi.Grafico
            If chkTabella.Checked Then .StampaElementi = .StampaElementi Or ReportSettings.Elementi.Tabella
            If chkAllarmi.Checked Then .StampaElementi = .StampaElementi Or ReportSettings.Elementi.Allarmi

            .SettingsStampante = ps.PrinterSettings

        End With
    End Sub

    Public ReadOnly Property Settings() As ReportSettings
        Get
            Return _settings
        End Get
    End Property


    Private Sub lbCanali_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbCanali.SelectedIndexChanged
        ' When not opened from the trend viewer, the label switches from the total channel count
        ' to the number of selected channels.
        If Not _fromTV Then lblCanali.Text = lbCanali.SelectedItems.Count
    End Sub

    Private Sub btnRemoveImg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveImg.Click
        pbLogo.Image = Nothing
    End Sub
End Class
