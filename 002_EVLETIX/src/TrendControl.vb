' Implements a user control that opens a SQLite logging file, lets the user assign channels to pen
' rows, and plots them either as a trend over a chosen time window or as a histogram of per-bucket
' maxima or minima. Setting File opens the connection, reads the channel list and the data table
' names, and fixes the overall date range. Date pickers, navigation buttons and mouse zoom then
' move mDataStart and mDataEnd and call doUpdateCtl, which syncs the pickers and may redraw. Every
' redraw goes through aggiornaGrafico: fillDati refreshes the cached rows in mDati, generaTempi
' builds one time axis shared by all series, and generaDati reduces each pen's rows to one value
' per bucket, which is then normalized or offset. The flag mUpdateCtl keeps handlers from
' redrawing while code writes control values, and the CSV exports and printed report read the
' cache or fresh queries of the same tables.
Imports C1.Win.C1Chart
Imports System.Data.SQLite
Imports System.IO
Imports EVLETIX.Funzioni
Imports System.Text
Imports System.Drawing.Printing
Imports C1.C1Report
Imports Landador.Extensions

Public Class TrendControl
    ''' <summary>
    ''' Ties one pen row in the panel to its chart series. ValoriReali holds the bucket values from
    ''' generaDati and ValoriNormalizzati the values actually plotted; with no scaling both name the
    ''' same array. A pen's position in mPenData must equal its Control.Index and its series
    ''' position in mSeriesList, because several methods index one list with the other's position.
    ''' </summary>
    Private Class PenData
        Public Control As ctlPenna
        Public ValoriReali() As Double
        Public ValoriNormalizzati() As Double
        Public Serie As ChartDataSeries
    End Class

#Region " Costanti "
    ''' <summary>
    ''' Number of pens per printed table page; StampaReport splits larger selections into groups of
    ''' four.
    ''' </summary>
    Private Const MAX_NUMERO_COLONNE_PER_REPORT As Integer = 4
    ''' <summary>
    ''' Upper bound on buckets per series in generaDati and generaTempi; a longer period gets wider
    ''' buckets rather than more points.
    ''' </summary>
    Private Const NUM_CAMPIONI_MAX As Integer = 1000
    ''' <summary>
    ''' Height of the first digital trace's OFF level on the Y axis; each further digital trace sits
    ''' 1.2 higher, so its OFF level is this value plus 1.2 per trace.
    ''' </summary>
    Private Const DigOffset As Single = 0.2
    ''' <summary>
    ''' Prefix that marks the data tables in the file; openDB keeps only tables, and schema columns,
    ''' whose table name starts with it.
    ''' </summary>
    Private Const DATA_TABLE_NAME As String = "DataTable"
    Private Const CHANNELxDATA_TABLE As Integer = 64
    ''' <summary>
    ''' Compared with the pen count to enable the add-pen button in addPenControl and
    ''' RemovePenControl; the comparison is &lt;=, so the button stays enabled while the count
    ''' equals this value.
    ''' </summary>
    Private Const MAX_NUMERO_PENNE As Integer = 20
#End Region

#Region " Proprietà "
    ''' <summary>
    ''' Pens in display order; addPenControl and RemovePenControl change it together with
    ''' mSeriesList so positions keep matching.
    ''' </summary>
    Private mPenData As New List(Of PenData)
    Private mFile As String
    ''' <summary>
    ''' The range currently shown. Redraws, the report and the pickers read it; handlers move it and
    ''' then call doUpdateCtl or aggiornaGrafico.
    ''' </summary>
    Private mDataStart, mDataEnd As DateTime
    ''' <summary>
    ''' Cached query result: column 0 is the timestamp, then one column per selected channel.
    ''' generaDati and generaTempi walk it row by row assuming ascending time; fillDati rebuilds or
    ''' extends it.
    ''' </summary>
    Friend mDati As DataTable
    ''' <summary>
    ''' Bounds of the data in the file. File sets them and AggiornaDati raises the maximum; the
    ''' picker handlers clamp the range to them.
    ''' </summary>
    Private mMinDate, mMaxDate As DateTime
    ''' <summary>
    ''' Connection kept open while a file is loaded; File closes it before reopening and the
    ''' Disposed handler closes it.
    ''' </summary>
    Private mConn As SQLiteConnection
    ''' <summary>
    ''' Sampling time read from the first row of the Channels table; generaDati and generaTempi
    ''' treat it as seconds per trend bucket.
    ''' </summary>
    Private mSampling As Integer
    ''' <summary>
    ''' Movable cursor marker on the X axis, created once by init; markerMoved reads its time to
    ''' place the value labels.
    ''' </summary>
    Private mValueLabel As ValueLabel
    ' Variabili per lo zoom con mouse
    ' X is an OLE date: a Single holds it only to 337.5 s, so the points are Double.
    Private mStartPoint, mEndPoint As (X As Double, Y As Double)
    ''' <summary>
    ''' Count of zoom steps. While positive, aggiornaGrafico leaves the Y limits set by the zoom
    ''' alone, and a right click restores the range saved at the first zoom.
    ''' </summary>
    Private mZoom As Integer
    ''' <summary>
    ''' Screen position where the rubber-band drag started; the frame is drawn in screen
    ''' coordinates.
    ''' </summary>
    Private mMousePosition As Point
    ''' <summary>
    ''' Size of the frame last drawn; the same rectangle must be drawn again to erase it, because
    ''' reversible frames toggle the pixels.
    ''' </summary>
    Private mRectSize As Size
    Private mDragging As Boolean = False
    ' Variabili per il salvataggio dell'intervallo precedente quando attivo lo Zoom
    Private mIntervalloPrecedente As Integer
    ''' <summary>
    ''' Range and interval index saved at the first zoom so that any number of nested zooms restores
    ''' the view from before zooming.
    ''' </summary>
    Private mDataInizioPrecedente, mDataFinePrecedente As DateTime
    ' Filtri DB
    Private mOnlyDigital As Boolean = True
    ''' <summary>
    ''' openDB starts both filters at True and clears mOnlyAnalog on any digital channel and
    ''' mOnlyDigital on any analog one; a filter still True means the file has only that kind, and
    ''' the other radio button is disabled.
    ''' </summary>
    Private mOnlyAnalog As Boolean = True
    ' Variabili per stampa
    Private mReportSettings As ReportSettings
    ''' <summary>
    ''' Number of leading non-null pen names in the report settings, counted by SetReport;
    ''' StampaReport uses it to decide on splitting the table.
    ''' </summary>
    Private mNumeroPenne As Integer
    ''' <summary>
    ''' Report engine instance created by StampaReport, laid out by generaReport and disposed at the
    ''' end of StampaReport.
    ''' </summary>
    Private mReport As C1.C1Report.C1Report
    ' Canali
    Private mChannels As New List(Of ChannelTable)
    ''' <summary>
    ''' Channels of the kind currently selected (analog or digital), sorted by name. All pen combos
    ''' share this list object; riempiCombo replaces it.
    ''' </summary>
    Private mCurrentChannels As New List(Of ChannelTable)
    ' Nomi tabelle
    Private mDataTableNames As New List(Of String)
    ' Tooltip delle serie
    Private mDstt As String = String.Empty
    ''' <summary>
    ''' The chart's series collection, captured on Load; a Nothing value makes aggiornaGrafico and
    ''' ctlPenna_TextChanged return early.
    ''' </summary>
    Private mSeriesList As C1.Win.C1Chart.ChartDataSeriesCollection
    ' Varibile per forzare l'uscita all'aggiornamento dei valori dei datetimepicker e combo
    Private mUpdateCtl As Boolean = False
    ' Impostazioni caricate
    Private mSetting As TrendSettings
#End Region

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MinDate() As DateTime
        Get
            Return mMinDate
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property MaxDate() As DateTime
        Get
            Return mMaxDate
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DateStart() As DateTime
        Get
            Return mDataStart
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property DateEnd() As DateTime
        Get
            Return mDataEnd
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Sampling() As Integer
        Get
            Return mSampling
        End Get
    End Property

#Region " Constructors "
    ''' <summary>
    ''' Design mode skips all setup that reads the configuration tables, so the designer can host
    ''' the control.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        If Not Me.DesignMode Then
            Chart.Dock = DockStyle.Fill
            pnlExt.Dock = DockStyle.Fill
            'valori default
            SetDataSourceCombo(cmbScalaTemp, Config.Tabelle.Scale)
            ' Value 1 is the daily entry of EnumScale, which matches the daily frequency list
            ' loaded next.
            cmbScalaTemp.SelectedValue = 1
            SetDataSourceCombo(cmbFrequenza, Config.Tabelle.FrequenzeGiornaliere)
            ' Attached only after cmbScalaTemp has its data and first value, so this setup does
            ' not reload the frequencies or update the histogram.
            AddHandler cmbScalaTemp.SelectedValueChanged, AddressOf cmbScalaTemp_SelectedValueChanged

            SetDataSourceCombo(cmbIntervallo, Config.Tabelle.Intervalli)
            ' Attached after the list is set, so loading the intervals does not run the start-date
            ' handler.
            AddHandler cmbIntervallo.SelectedValueChanged, AddressOf Me.cmbIntervallo_SelectedValueChanged
            ' The time pickers copy the date pickers, so both halves of each bound show the same
            ' instant.
            SetDateTimePikerValue(dtpDateStart, Now)
            SetDateTimePikerValue(dtpTimeStart, dtpDateStart.Value)
            SetDateTimePikerValue(dtpTimeEnd, dtpDateEnd.Value)
        End If
    End Sub

#End Region

#Region " Members "
    ''' <summary>Logger globale generale</summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Logger() As Landador.WelroFen.Log
        Get
            Return modMain.Logger
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property File() As String
        Get
            Return mFile
        End Get
        Set(ByVal value As String)
            Dim updateDataFinale As Boolean = False

            ' An empty path or a missing file leaves the loaded file untouched; only the export
            ' buttons at the end are recomputed, with the second export turned off.
            If Not (String.IsNullOrEmpty(value)) AndAlso (IO.File.Exists(value)) Then
                mFile = value

                btnRipristina.Enabled = False
                ' The old connection is closed and the cache replaced before the new file is
                ' opened, so no rows from the previous file remain.
                If mConn IsNot Nothing Then
                    'Chiudo la vecchia connessione se già esisteva
                    mConn.Close()
                    'Creo la nuova tabella che conterrà i dati
                    mDati = New DataTable
                    mConn = Nothing
                End If

                ' Sets up tooltips, the cursor marker and the mode handler on the first load of
                ' this control instance; later loads skip it.
                init()

                ' On failure the connection is dropped, the buttons are disabled and mFile is
                ' cleared, so the control behaves as if no file was loaded.
                If Not openDB() Then
                    If mConn IsNot Nothing Then
                        mConn.Close()
                        mConn = Nothing
                    End If
                    btnRipristina.Enabled = False
                    btnEsporta1.Enabled = False
                    btnEsporta2.Enabled = False
                    mFile = String.Empty
                    Exit Property
                End If
                ' Fills the pen combos with the channels of the kind chosen by the analog/digital
                ' radio buttons, which openDB may have just forced.
                riempiCombo(rbAnalog.Checked)

                'Calcolo data minima nel DB
                Dim dataMinima As DateTime = GetFirstDate(mConn, mDataTableNames(0))
                updateDataFinale = False
                Dim dataMassima As DateTime
                If dataMinima = New DateTime Then
                    dataMinima = DateTime.Now
                    dataMassima = DateTime.Now.AddSeconds(5)
                Else
                    'Calcolo Data Massima nel DB
                    dataMassima = GetLastDate(mConn, mDataTableNames(0))
                    'Se la data massima è più vicina a ora che a Max(-2*Sampling), allora si dovranno aggiungere i dati nel caso arrivassero al Grafico prima dell'aggiornamento successivo
                    If dataMassima > Now.AddSeconds(-2 * mSampling) Then
                        updateDataFinale = True
                    End If
                End If
                ' The shown range starts as the whole file; setMinMaxDate then bounds the pickers
                ' and ends with doUpdateCtl, which redraws when trend mode and automatic update
                ' are on.
                mMinDate = dataMinima
                mMaxDate = dataMassima
                mDataStart = dataMinima
                mDataEnd = dataMassima
                setMinMaxDate(mMinDate, mMaxDate)

                'carica penne
                If mSetting IsNot Nothing Then
                    ' Saved channels are reapplied by pen position, relying on Setting having
                    ' sized mPenData to mSetting.Pens.
                    For ctr As Integer = 0 To mPenData.Count - 1
                        mPenData(ctr).Control.cmbPenna.SelectedValue = mSetting.Pens(ctr).CanaleSelezionato
                    Next
                End If
                btnRipristina.Enabled = True
            End If
            btnEsporta1.Enabled = btnRipristina.Enabled
            btnEsporta2.Enabled = updateDataFinale
        End Set

    End Property

#Region "Font and color properties"
    Public Overrides Property BackColor() As Drawing.Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Drawing.Color)
            MyBase.BackColor = value
            pnlLegenda.BackColor = value
            ' Group box borders take a shade 5% darker than the new back color so they stay
            ' visible on it.
            Dim col As Drawing.Color = ControlPaint.Dark(BackColor, 0.05)
            gbPenne.BorderColor = col
            gbMaxMinIst.BorderColor = col
            gbOrientamento.BorderColor = col
            gbSelezGrafico.BorderColor = col
            gbTipoCanali.BorderColor = col

            gbAvantiIndietro.BorderColor = col
            gbDataFinale.BorderColor = col
            gbDataIniziale.BorderColor = col
            gbIntervallo.BorderColor = col

            gbIstAvantiIndietro.BorderColor = col
            gbDataOra.BorderColor = col
            gbScale.BorderColor = col
        End Set
    End Property

    Public Property ChartBackColor() As Color
        Get
            Return Chart.ChartArea.Style.BackColor
        End Get
        Set(ByVal value As Color)
            Chart.ChartArea.Style.BackColor = value
        End Set
    End Property
    Public Property ChartForeColor() As Color
        Get
            Return Chart.ChartArea.AxisX.ForeColor
        End Get
        Set(ByVal value As Color)
            With Chart.ChartArea
                .AxisX.ForeColor = value
                .AxisY.ForeColor = value
                ' Only the first X value label follows the color; it is normally the cursor marker
                ' that init adds.
                If .AxisX.ValueLabels.Count > 0 Then
                    .AxisX.ValueLabels(0).Color = value
                End If
            End With
        End Set
    End Property
#End Region

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Setting() As TrendSettings
        Get
            ' Builds a fresh snapshot from the current control values each time, with one pen
            ' setting per pen in panel order.
            Dim trSet As New TrendSettings
            With trSet
                .Name = txtNome.Text
                .AggiornamentoAutomatico = chkAggiornamentoAuto.Checked
                .OrientamentoOrizzontale = rbOrizzontale.Checked
                .LineaContinua = rbLineaCont.Checked
                .Normalizzazione = cmbNormalizzazione.SelectedIndex
                .ValoriAnalogici = rbAnalog.Checked
                .Pens.Clear()
                For ctr As Integer = 0 To mPenData.Count - 1
                    .Pens.Add(mPenData(ctr).Control.Setting)
                Next
            End With
            Return trSet
        End Get
        Set(ByVal value As TrendSettings)
            If value Is Nothing Then Exit Property
            mSetting = value
            ' mUpdateCtl stays set while the controls change, so pen handlers do not redraw for
            ' every value; one redraw happens at the end.
            mUpdateCtl = True

            With value
                txtNome.Text = .Name
                chkAggiornamentoAuto.Checked = .AggiornamentoAutomatico
                rbOrizzontale.Checked = .OrientamentoOrizzontale

                ' The drawing mode also decides which pickers define the range, the same choice
                ' rbLineaCont_CheckedChanged makes.
                If .LineaContinua Then
                    rbLineaCont.Checked = True
                    mDataStart = dtpDateStart.Value
                    mDataEnd = dtpDateEnd.Value
                Else
                    rbIstogramma.Checked = True
                    mDataStart = dtpIstDateStart.Value
                    mDataEnd = IstDataFine
                End If

                cmbNormalizzazione.SelectedIndex = .Normalizzazione
                rbAnalog.Checked = .ValoriAnalogici

                ' Pens are added or removed from the end until their count equals the saved count.
                ' With 3 pens and 5 saved, the first loop runs 3 to 4 and adds two; with 5 pens
                ' and 2 saved, the second loop's bounds are fixed at 2 to 4 and it removes the
                ' last pen three times.
                For ctr As Integer = mPenData.Count To .Pens.Count - 1
                    addPenControl()
                Next
                For ctr As Integer = .Pens.Count To mPenData.Count - 1
                    RemovePenControl(mPenData(mPenData.Count - 1).Control)
                Next
                posizionePenne()
                ' Each pen takes its saved settings, and its series takes the channel name as
                ' label and the shared tooltip pattern.
                For ctr As Integer = 0 To mPenData.Count - 1
                    mPenData(ctr).Control.Setting = .Pens(ctr)
                    mPenData(ctr).Serie.Label = mPenData(ctr).Control.Canale
                    mPenData(ctr).Serie.TooltipText = dataSeriesTooltipText
                Next
            End With
            mUpdateCtl = False
            aggiornaGrafico(rbLineaCont.Checked)
        End Set
    End Property

    ''' <summary>
    ''' Re-reads the last timestamp of the first data table and, when it moved, widens the picker
    ''' bounds through setMaxDate, possibly carrying the shown range to the new end.
    ''' </summary>
    Public Sub AggiornaDati(Optional ByVal isUpdateDataFinale As Boolean = False)
        ' Data Massima :  Calcolo
        Dim dataMassima As DateTime = GetLastDate(mConn, mDataTableNames(0))

        ' A MaxValue result is treated as no data, and the maximum becomes five seconds after now.
        If dataMassima = DateTime.MaxValue Then
            dataMassima = DateTime.Now.AddSeconds(5)
        End If

        ' Example: with the end picker on the previous maximum 10:00:00 and new rows up to
        ' 10:00:30, the end follows to 10:00:30; an end the user moved earlier stays unless the
        ' caller passes True.
        Dim updateDataFinale As Boolean
        ' Se la Data Finale attuale è la Data Massima precedente, allora dovrò aggiornare anche il valore della data massima 
        If dtpDateEnd.Value = mMaxDate Then
            updateDataFinale = True
        Else
            updateDataFinale = isUpdateDataFinale
        End If
        ' setMaxDate runs only when the maximum changed, so a refresh with no new rows changes
        ' nothing.
        If mMaxDate <> dataMassima Then
            mMaxDate = dataMassima
            setMaxDate(mMinDate, mMaxDate, updateDataFinale)
        End If
    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SetReport() As ReportSettings
        Get
            Return mReportSettings
        End Get
        Set(ByVal value As ReportSettings)
            ' Counts names up to the first Nothing: a list a, b, Nothing, c gives 2. A Nothing
            ' setting gives 0.
            mReportSettings = value
            mNumeroPenne = 0
            If mReportSettings IsNot Nothing Then
                For Each p As String In mReportSettings.ListaPenne
                    If p IsNot Nothing Then
                        mNumeroPenne += 1
                    Else
                        Exit For
                    End If
                Next
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Function StampaReport() As String
        ' The return value is the validation text; an empty string means the report was sent to
        ' the printer.
        Dim checkedStr As String = checkImpostazioni(mReportSettings)
        If checkedStr.Length > 0 Then
            Return checkedStr
        End If
        'necessario istanziare tanti report quanti le pagine che verrano stampate
        mReport = New C1Report

        ' The page setup dialog is not shown here; it only carries the printer's default page
        ' settings, which both the chart and the table printing use.
        Dim pst As PageSetupDialog = New PageSetupDialog
        pst.PrinterSettings = mReportSettings.SettingsStampante
        pst.PageSettings = mReportSettings.SettingsStampante.DefaultPageSettings
        'stampa grafico
        If (mReportSettings.StampaElementi And ReportSettings.Elementi.Grafico) Then
            ' The shown range moves to the report range; the radio assignments below redraw the
            ' chart only when they change the mode.
            mDataStart = mReportSettings.DataIniziale
            mDataEnd = mReportSettings.DataFinale
            pst.PageSettings.Landscape = True
            ' The page is landscape, so the printable height and width swap roles: the rectangle
            ' is the height minus 40 wide and the width minus 60 high, placed 20 in from the
            ' top-left corner.
            Dim postr As Rectangle = New Rectangle(CInt(pst.PageSettings.PrintableArea.Left) + 20, CInt(pst.PageSettings.PrintableArea.Top) + 20, CInt(pst.PageSettings.PrintableArea.Height) - 40, CInt(pst.PageSettings.PrintableArea.Width) - 60)
            Chart.Footer.Text = System.IO.Path.GetFileName(mFile)
            Chart.Footer.Visible = True
            Select Case mReportSettings.Grafico
                Case ReportSettings.TipoGrafico.LineaContinua
                    rbLineaCont.Checked = True
                    Chart.PrintDialogUsage = False
                    Chart.PrintChart(C1.Win.C1Chart.PrintScaleEnum.FitHeight, postr, pst.PageSettings)
                Case ReportSettings.TipoGrafico.Istogramma
                    rbIstogramma.Checked = True
                    Chart.PrintDialogUsage = False
                    Chart.PrintChart(C1.Win.C1Chart.PrintScaleEnum.FitHeight, postr, pst.PageSettings)
            End Select
            Chart.Footer.Visible = False
        End If
        If checkedStr.Length > 0 Then
            Return checkedStr
        End If

        'stampa tabella
        pst.PageSettings.Landscape = False
        If (mReportSettings.StampaElementi And ReportSettings.Elementi.Tabella) Then
            Dim nmdReport As String = String.Empty
            Dim dt As DataTable = New DataTable
            Dim penne As List(Of String) = New List(Of String)
            'mNumeroPenne è maggiore di 4?
            'evento che si verifica solo dopo la selezione delle penne in ReportSettings.
            If (mNumeroPenne > MAX_NUMERO_COLONNE_PER_REPORT) Then
                'crea una stampa per ogni 4 penne
                Dim IdxInitialPenne, IdxFinalPenne, IdxStampa, IdxPenne As Integer
                ' Example: 10 pens give a quotient of 2 and pages 0 to 2, covering pens 0-3, 4-7
                ' and 8-9; the last page's end is cut back to the list length.
                Dim intQuoziente As Integer = Math.Floor(mNumeroPenne / MAX_NUMERO_COLONNE_PER_REPORT)
                For IdxStampa = 0 To intQuoziente
                    IdxInitialPenne = IdxStampa * 4
                    IdxFinalPenne = (IdxStampa + 1) * 4 - 1
                    If (IdxFinalPenne > mReportSettings.ListaPenne.Count - 1) Then
                        IdxFinalPenne = mReportSettings.ListaPenne.Count - 1
                    End If

                    penne.Clear()
                    For IdxPenne = IdxInitialPenne To IdxFinalPenne
                        penne.Add(mReportSettings.ListaPenne(IdxPenne))
                    Next

                    ' Each page queries only its group's channels over the report range, and
                    ' generaReport rebuilds the layout for that page's columns.
                    dt = getDati(mReportSettings.DataIniziale, mReportSettings.DataFinale, penne)
                    generaReport(dt)
                    With mReport
                        .ReportName = "Table" & IdxStampa
                        .Document.PrinterSettings = mReportSettings.SettingsStampante
                        .DataSource.Recordset = dt
                        .Document.Print()
                    End With
                Next
            Else
                'crea una stampa in base al numero delle penne
                penne.Clear()
                For IdxPenne As Integer = 0 To mReportSettings.ListaPenne.Count - 1
                    penne.Add(mReportSettings.ListaPenne(IdxPenne))
                Next
                dt = getDati(mReportSettings.DataIniziale, mReportSettings.DataFinale, penne)
                generaReport(dt)
                With mReport
                    .ReportName = "Table"
                    .Document.PrinterSettings = mReportSettings.SettingsStampante
                    .DataSource.Recordset = dt
                    .Document.Print()
                End With
            End If
        End If
        ' One report instance serves all pages of this call and is disposed here; the next call
        ' creates a new one.
        mReport.Dispose()

        Return checkedStr
    End Function

    ''' <summary>
    ''' Reconfigures the live chart from the report settings, giving pens the report channels and
    ''' colors, then returns a PNG of it. The chart keeps these settings, the white background and
    ''' the shown legend afterwards.
    ''' </summary>
    Public Function GetChartImage() As Image
        'rende invisibili le serie
        With Chart.ChartGroups(0).ChartData.SeriesList
            For idxDati As Integer = 0 To .Count - 1
                .Item(idxDati).Display = SeriesDisplayEnum.Hide
            Next
            mDataStart = mReportSettings.DataIniziale
            mDataEnd = mReportSettings.DataFinale
            ' Report pens map to chart pens by position; the loop stops at the last existing pen,
            ' so extra report pens are left out.
            For idxDati As Integer = 0 To (mReportSettings.ListaPenne.Count - 1)
                'carica penne selezionate e colore
                mPenData(idxDati).Control.SetCanale(mReportSettings.ListaPenne(idxDati))
                .Item(idxDati).LineStyle.Color = mReportSettings.ListaColorePenne(idxDati)
                If (idxDati = mPenData.Count - 1) Then Exit For
            Next
            'eventuali penne rimanenti resetate.
            For idxDati As Integer = mReportSettings.ListaPenne.Count To mPenData.Count - 1
                ' Pens beyond the report list are cleared so they don't show channels from the
                ' previous view.
                mPenData(idxDati).Control.SetCanale(String.Empty)
            Next
        End With
        'e stampa grafico
        Select Case mReportSettings.Grafico
            ' Setting the mode radio redraws through its handler only when the mode actually
            ' changes.
            Case ReportSettings.TipoGrafico.LineaContinua
                rbLineaCont.Checked = True
            Case ReportSettings.TipoGrafico.Istogramma
                rbIstogramma.Checked = True
        End Select
        With Chart
            .Legend.Visible = True
            .BackColor = Color.White
            .Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.None
            Return .GetImage(Imaging.ImageFormat.Png)
        End With
    End Function

    ''' <summary>
    ''' Collects every problem found, each followed by a line break except the last check, so they
    ''' can be shown together. No installed printer returns at once without the other checks.
    ''' </summary>
    Private Function checkImpostazioni(ByVal [report] As ReportSettings) As String
        Dim messaggio As String = String.Empty
        If (PrinterSettings.InstalledPrinters.Count = 0) Then
            messaggio += TestiLoc.ErroreStampante
            Return messaggio
        End If

        'controllo penne ok.
        With [report]
            ' An empty list or a first entry of Nothing both count as no pens selected.
            If (.ListaPenne.Count = 0 OrElse .ListaPenne(0) Is Nothing) Then
                messaggio += TestiLoc.ErrorePenne + vbCrLf
            End If
            'controllo stato date ok.
            If (.DataIniziale > .DataFinale) Then

                messaggio += TestiLoc.ErroreData + vbCrLf
            End If
            'controllo stato elementi ok.
            If (.StampaElementi = ReportSettings.Elementi.Niente) Then
                messaggio += TestiLoc.ErroreElementi + vbCrLf
            End If

            'controllo status impostazioni stampante
            If Not .SettingsStampante.IsValid Then
                messaggio += TestiLoc.ErroreSettingsStampante
            End If
        End With

        Return messaggio
    End Function

    ''' <summary>
    ''' Lays out a portrait A4 report: a header with logo and company name, a page header with one
    ''' yellow label per column, a detail row of calculated fields named after the columns, and a
    ''' footer with page number, time and file name.
    ''' </summary>
    Private Sub generaReport(ByVal dt As DataTable)
        ' Total width shared by the columns. Example: 5 columns give 9072 / 5 = 1814.4, stored as
        ' 1814 by the Integer assignment.
        Dim LarghezzaStampa As Integer = 9072
        With mReport
            .Clear()
            .Layout.Orientation = C1.C1Report.OrientationEnum.Portrait
            .Layout.PaperSize = PaperKind.A4

            .Layout.MarginTop = 400
            .Layout.MarginBottom = 600
        End With

        'Larghezza Stampa in Twip da dividere per il numero delle colonne.
        Dim dimColonna As Integer = LarghezzaStampa / dt.Columns.Count

        'intestazione
        Dim sec As C1.C1Report.Section = mReport.Sections(SectionTypeEnum.Header)
        ' One field variable is reused for every field added below; each Add returns the new field
        ' to style.
        Dim f As C1.C1Report.Field
        'calcolo delle righe necessarie per la ragione sociale
        Dim hm As Integer = 0
        Dim ray As String = mReportSettings.NomeAzienda
        Dim posIndx As Integer = ray.IndexOf(vbCrLf)
        ' Counts the line breaks in the company name, one per vbCrLf found. For A, break, B,
        ' break, C, the first cut leaves the text after the first break with hm = 1, the second
        ' leaves C with hm = 2, then no break is found.
        Do Until posIndx = -1
            If posIndx + 1 < ray.Length Then
                ray = ray.Substring(posIndx + 1)
                hm += 1
            Else
                Exit Do
            End If
            posIndx = ray.IndexOf(vbCrLf)
        Loop
        'calcolo altezza e larghezza logo.
        Dim dimLogoaltezza As Integer = 0
        Dim dimLogoLarghezza As Integer = 0
        ' Each counted break reserves 600 units of header height; a logo whose pixel height times
        ' 20 is larger raises it to that value.
        Dim maxHeightRagionesociale As Integer = 600 * hm
        If Not mReportSettings.LogoAzienda Is Nothing Then
            ' The logo's pixel width times 20 becomes its field width and, below, the header
            ' section height; with no logo both stay 0.
            dimLogoLarghezza = mReportSettings.LogoAzienda.Width * 20
            If (mReportSettings.LogoAzienda.Height * 20 > maxHeightRagionesociale) Then
                maxHeightRagionesociale = mReportSettings.LogoAzienda.Height * 20
            End If
        End If
        'mi baso sulla larghezza per definire il logo quadrato
        sec.Height = dimLogoLarghezza
        sec.Visible = True

        ' Logo at the left and company name to its right, both as tall as the larger of text and
        ' logo; the name field spans the rest of the print width.
        f = sec.Fields.Add("FldLogo", "", 100, 0, dimLogoLarghezza, maxHeightRagionesociale)
        f.Picture = mReportSettings.LogoAzienda
        f = sec.Fields.Add("FldNomeAzienda", mReportSettings.NomeAzienda, dimLogoLarghezza + 150, 0, LarghezzaStampa - dimLogoLarghezza, maxHeightRagionesociale)
        'caratteristiche della riga ReportHeader
        f.Font.Size = 18
        'campionamenti categorie
        sec = mReport.Sections(SectionTypeEnum.PageHeader)
        sec.Visible = True
        For Each c As DataColumn In dt.Columns 'per ogni colonna
            ' Column labels sit 900 units down in the page header, placed left to right by column
            ' index and 20 units narrower than their slot to leave a gap.
            f = sec.Fields.Add("Lbl" & c.ColumnName, c.ColumnName, dimColonna * dt.Columns.IndexOf(c), 900, dimColonna - 20, 300)
            f.BorderStyle = C1.C1Report.BorderStyleEnum.Solid
            f.BorderColor = Color.Black
            f.ForeColor = Color.Black
            f.BackColor = Color.Yellow
            f.Font.Name = "Arial Narrow"
            f.Font.Size = 10
            f.MarginLeft = 150
        Next

        'intestazione dati principali
        sec = mReport.Sections(SectionTypeEnum.Detail)
        sec.Visible = True

        For Each c As DataColumn In dt.Columns 'per ogni colonna
            ' Calculated fields whose text is the column name, so the report evaluates that name
            ' against the current record and prints its value in each detail row.
            f = sec.Fields.Add("Lbl" & c.ColumnName, c.ColumnName, dimColonna * dt.Columns.IndexOf(c), 100, dimColonna - 100, 300)
            f.Align = FieldAlignEnum.CenterBottom
            f.[Calculated] = True
            f.ForeColor = Color.Black
            f.Font.Name = "Arial Narrow"
            f.Font.Size = 10
            f.MarginLeft = 150
        Next

        'piede di pagina
        sec = mReport.Sections(SectionTypeEnum.PageFooter)
        sec.Visible = True
        ' Page and Now are calculated, giving the page number and print time; the file name field
        ' is plain text.
        f = sec.Fields.Add("FldNumeroPagina", "Page", LarghezzaStampa, 20, 300, 300)
        f.[Calculated] = True
        f = sec.Fields.Add("FldOra", "Now", 0, 20, 2000, 300)
        f.[Calculated] = True
        f = sec.Fields.Add("FldFile", System.IO.Path.GetFileName(mFile), 2000, 20, 6000, 300)
    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property PenneSelezionate() As List(Of String)
        Get
            ' Channel names of the checked pens in panel order; fillDati and aggiornaGrafico use
            ' this list as the selection.
            Dim l As New List(Of String)
            For Each p As PenData In mPenData
                If p.Control.Checked Then
                    l.Add(p.Control.Canale)
                End If
            Next
            Return l
        End Get
    End Property

#Region "Proxy Properties"
    Public Sub PageSetup()
        Chart.PageSetup()
    End Sub
    Public Sub PrinterSetup()
        Chart.PrintSetup()
    End Sub
    Public Sub Print(ByVal tipo As C1.Win.C1Chart.PrintScaleEnum)
        Chart.PrintChart(tipo)
    End Sub
    Public Sub Print()
        Chart.PrintChart()
    End Sub
#End Region

#End Region

#Region " Initialization "

    ''' <summary>
    ''' Inizializza alcune proprietà
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub init()
        ' A Static local in an instance method is kept per control instance, so handlers and the
        ' marker are set up only on the first file load of this control.
        Static isFirstTime As Boolean = True
        If isFirstTime Then
            ' Attached here rather than in the constructor, so mode changes before any file is
            ' loaded do not reach mValueLabel, which this method creates.
            AddHandler rbLineaCont.CheckedChanged, AddressOf Me.rbLineaCont_CheckedChanged

            Chart.ToolTip.Enabled = True
            ' The chart fills {#TEXT}, {#XVAL} and {#YVAL} with the series label and the point's
            ' coordinates; the setter pushes the pattern to every existing series.
            dataSeriesTooltipText = "{#TEXT}" & vbCrLf & TestiLoc.Tempo & " = {#XVAL}" & vbCrLf & TestiLoc.Valore & " = {#YVAL}"
            Chart.ChartArea.AxisX.TooltipText = TestiLoc.Tempo
            Chart.ChartArea.AxisY.TooltipText = TestiLoc.Valori
            Chart.ToolTip.SelectAction = C1.Win.C1Chart.SelectActionEnum.MouseOver
            Chart.ToolTip.PlotElement = C1.Win.C1Chart.PlotElementEnum.Points
            'marcatore data x asse x
            mValueLabel = addChartAxisMarker(Chart.ChartArea.AxisX, True)
            ' The marker starts at the start picker's time.
            mValueLabel.DateTimeValue = dtpDateStart.Value
            isFirstTime = False
        End If
    End Sub

#End Region

#Region " Form Event Handler "

    Private Sub TrendControl_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If mConn IsNot Nothing Then
            mConn.Close()
            mConn = Nothing
        End If
    End Sub

    Private Sub TrendControl_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.DesignMode Then Exit Sub
        ' The designer's sample pen is removed so every pen comes from addPenControl, which also
        ' creates its series; the series list is cleared for the same reason.
        pnlPenne.Controls.Remove(CtlPenna0)
        mSeriesList = Me.Chart.ChartGroups(0).ChartData.SeriesList
        mSeriesList.Clear()

        'aggiunge primo controllo penne.
        addPenControl()
        posizionePenne()

        SetDataSourceCombo(cmbNormalizzazione, Config.Tabelle.TipiNormalizzazione)
        cmbNormalizzazione.SelectedIndex = 0
    End Sub

#End Region

    ''' <summary>
    ''' Creates a pen row and its chart series together, so mPenData, mSeriesList and Control.Index
    ''' stay aligned; positioning in the panel is redone by posizionePenne.
    ''' </summary>
    Private Sub addPenControl()
        'crea nuovo PenData con i vari controlli
        Dim pd As New PenData
        With pd
            'nuova penna con free scaling
            .Control = New ctlPenna(Me)
            pnlPenne.Controls.Add(.Control)
            AddHandler .Control.TextChanged, AddressOf ctlPenna_TextChanged
            AddHandler .Control.ToRemove, AddressOf CtlPenna_ToRemove

            'nuova serie per ogni penna e un label
            mPenData.Add(pd)
            ' The index is the new pen's position after it is added, and rows are stacked 20
            ' pixels apart by that index.
            .Control.Index = mPenData.Count - 1
            .Control.Left = 0
            .Control.Top = .Control.Index * 20

            'inizializza serie dati penna
            .Serie = mSeriesList.AddNewSeries()
            ' Pen series draw 2-pixel lines without point symbols.
            With .Serie
                .FitType = C1.Win.C1Chart.FitTypeEnum.Line
                .LineStyle.Thickness = 2
                .SymbolStyle.Shape = SymbolShapeEnum.None
            End With

            ' The pen receives the shared channel list of the current kind; riempiCombo reassigns
            ' it when the kind changes.
            .Control.ListaCanali = mCurrentChannels
            ' Recomputed after each change of the pen count.
            btnAddPen.Enabled = (mPenData.Count <= MAX_NUMERO_PENNE)

        End With
    End Sub

    ''' <summary>
    ''' Renumbers the pens to their list positions and stacks them 20 pixels apart; needed after a
    ''' removal so Index again matches mPenData and mSeriesList.
    ''' </summary>
    Private Sub posizionePenne()
        For ctr As Integer = 0 To mPenData.Count - 1
            With mPenData(ctr)
                .Control.Index = ctr
                .Control.Left = 0
                .Control.Top = ctr * 20
            End With
        Next
    End Sub

    ''' <summary>
    ''' The series and the pen entry are removed at the same Index before renumbering; removing pen
    ''' 1 of 3 turns the old pen 2 into pen 1.
    ''' </summary>
    Friend Sub RemovePenControl(ByVal ctl As ctlPenna)
        mSeriesList.RemoveAt(ctl.Index)
        RemoveHandler ctl.ToRemove, AddressOf CtlPenna_ToRemove
        RemoveHandler ctl.TextChanged, AddressOf ctlPenna_TextChanged
        pnlPenne.Controls.Remove(ctl)
        mPenData.RemoveAt(ctl.Index)
        posizionePenne()
        btnAddPen.Enabled = (mPenData.Count <= MAX_NUMERO_PENNE)
    End Sub

    ''' <summary>Aggiunge un puntatore sull'asse x in corrispondenza al tempo d. Ritorna una ValueLabel associata </summary>
    Private Function addChartAxisMarker(ByVal ax As C1.Win.C1Chart.Axis, ByVal isAxisX As Boolean) As ValueLabel
        ' The axis shows both regular labels and value labels, drops its major grid and draws on
        ' top of the plot.
        ax.AnnoMethod = AnnotationMethodEnum.Mixed
        ax.GridMajor.Pattern = LinePatternEnum.None
        ax.OnTop = True
        Dim vl As ValueLabel = ax.ValueLabels.AddNewLabel()
        vl.Appearance = ValueLabelAppearanceEnum.ArrowMarker
        vl.GridLine = True
        vl.Moveable = True
        vl.MarkerSize = 20
        vl.Color = Chart.ChartArea.AxisX.ForeColor
        ' A Y marker starts at half the axis span and an X marker at the axis midpoint; an axis
        ' from 10 to 30 gives 10 and 20.
        If Not isAxisX Then
            vl.NumericValue = (ax.Max - ax.Min) / 2
        Else
            vl.NumericValue = (ax.Max + ax.Min) / 2
        End If
        ' Dragging the marker raises ValueChanged, which rebuilds the value labels through
        ' markerMoved.
        AddHandler vl.ValueChanged, AddressOf markerMoved
        Return vl
    End Function

    ''' <summary>
    ''' Rebuilds the value labels at the cursor: for each checked pen holding a value at the first
    ''' bucket after the cursor time, it adds a chart label attached to that point and writes the
    ''' value into the pen row.
    ''' </summary>
    Private Sub markerMoved(ByVal sender As Object, ByVal e As EventArgs)
        With Chart.ChartLabels
            .LabelsCollection.Clear()
            lblTime.Text = mValueLabel.DateTimeValue.ToString
            Dim lbl As C1.Win.C1Chart.Label
            Dim txt As String
            Dim sn As Integer
            Dim pd As PenData
            Dim idx As Integer

            'calcola hole
            Dim hole As Double = Chart.ChartGroups(0).ChartData.Hole

            'imposta arrangement label...
            With Chart.ChartLabels.AutoArrangement
                ' Labels are spread around their points by the chart's polar arrangement, 80 units
                ' out.
                .Options = AutoLabelArrangementOptions.None
                .Method = AutoLabelArrangementMethodEnum.Polar
                .Offset = 80
            End With

            'trova punti x sulle serie
            For sn = 0 To mPenData.Count - 1
                ' The point index comes from series 0's times, which every series shares after
                ' aggiornaGrafico.
                pd = mPenData(sn)
                idx = getNextPointIndex(mValueLabel.DateTimeValue)
                ' Pens are skipped when no later time exists, the pen is hidden, the pen has fewer
                ' values than the index, or the value there is the hole that marks an empty
                ' bucket.
                If (idx <> -1) AndAlso (pd.Control.Checked) AndAlso (pd.ValoriReali IsNot Nothing) AndAlso (pd.ValoriReali.Length > idx) AndAlso (pd.ValoriReali(idx) <> hole) Then
                    lbl = .LabelsCollection.AddNewLabel
                    ' Rounds to three decimals through CInt: 12.34567 becomes 12346 / 1000 =
                    ' 12.346.
                    txt = (CInt(pd.ValoriReali(idx) * 1000) / 1000).ToString()
                    lbl.Text = mPenData(sn).Control.Canale & ": " & txt
                    pd.Control.lblCursorValue.Text = txt
                    lbl.Style.Font = New Font(lbl.Style.Font.FontFamily, 10)
                    lbl.AttachMethod = AttachMethodEnum.DataIndex
                    lbl.AttachMethodData.GroupIndex = 0
                    lbl.AttachMethodData.SeriesIndex = sn
                    lbl.AttachMethodData.PointIndex = idx
                    lbl.Compass = LabelCompassEnum.Auto
                    lbl.Connected = True
                    lbl.Style.ForeColor = pd.Serie.SymbolStyle.Color
                    lbl.Style.BackColor = Color.White
                    lbl.Style.Border.BorderStyle = C1.Win.C1Chart.BorderStyleEnum.Solid
                    lbl.Visible = True
                End If
            Next

            'setta il compass di tutti i lbl per permettere l'arrangement corretto...
            For Each lbl In .LabelsCollection
                lbl.Compass = LabelCompassEnum.Auto
            Next
        End With
    End Sub

    ''' <summary>
    ''' Returns the index of the first time on series 0 strictly after x, or -1 when x is at or past
    ''' the last time or there are no times. For times 10:00:10, 10:00:20 and x = 10:00:10 it
    ''' returns 1.
    ''' </summary>
    Private Function getNextPointIndex(ByVal x As DateTime) As Integer
        Dim dateArr() As Date = Chart.ChartGroups(0).ChartData(0).X.CopyDataOut(GetType(Date))
        If dateArr IsNot Nothing AndAlso dateArr.Length > 0 Then
            Dim ris As Integer = -1
            For i As Integer = 0 To dateArr.Length - 1
                If dateArr(i) > x Then
                    ris = i
                    Exit For
                End If
            Next
            Return ris
        Else
            Return -1
        End If
    End Function

#Region " Database, riempimento combo, generazione tabelle "
    Private Function openDB() As Boolean
        ' Opens a new connection on mFile; the File setter has already closed any previous one.
        mConn = New SQLiteConnection(EVLETIX.Funzioni.GetConnectionString(mFile))
        mConn.Open()

        ' Maps each column name to the data table holding it, leaving out timestamp columns; a
        ' column name found in two data tables makes Add throw.
        Dim dt As DataTable = mConn.GetSchema("Columns")
        Dim columns = From row In dt _
            Where row("TABLE_NAME").ToString.StartsWith(DATA_TABLE_NAME) AndAlso row("COLUMN_NAME").ToString.ToLower <> "timestamp" _
            Select TABLE_NAME = row("TABLE_NAME").ToString, COLUMN_NAME = row("COLUMN_NAME").ToString

        Dim dic As New Dictionary(Of String, String)
        For Each r In columns
            dic.Add(r.COLUMN_NAME, r.TABLE_NAME)
        Next

        mDataTableNames.Clear()
        ' The data table names are sorted, so mDataTableNames(0) is the same table on every load;
        ' it supplies the file bounds and the base table for merges in getDati.
        For Each s As String In Funzioni.GetTables(mConn)
            ' Se il nome tabella inizia con data_table ...
            ' Aggiungo ai nomi di tabella dei dati
            If s.StartsWith(DATA_TABLE_NAME) Then
                mDataTableNames.Add(s)
            End If
        Next
        mDataTableNames.Sort()

        Dim sql As String = "SELECT * FROM [Channels]"
        'istruzione sql che verra richiamata
        Dim da As New SQLiteDataAdapter(sql, mConn)
        Dim ct As New DataTable
        da.Fill(ct)
        ' The sampling time comes from the first channel row; an empty Channels table makes
        ' Rows(0) throw.
        mSampling = ct.Rows(0)("SamplingTime")
        Dim TableName As String = String.Empty
        Me.mChannels.Clear()
        Me.mOnlyAnalog = True
        Me.mOnlyDigital = True
        For ctr As Integer = 0 To ct.Rows.Count - 1
            Dim r As DataRow = ct.Rows(ctr)
            ' Spaces become underscores to match the column names found in the schema.
            Dim sName As String = r("Name").ToString.Replace(" ", "_")
            Dim sDig As Boolean = DirectCast(r("IsDigital"), Boolean)
            If dic.ContainsKey(sName) Then
                TableName = dic(sName)
            Else
                Debugger.Break()
            End If
            Dim sic As ChannelTable = New ChannelTable With {.Name = sName, .Description = r("Description").ToString,
                                                       .IsDigital = sDig, .UdM = r("UdM").ToString,
                                                       .BeginningScale = DirectCast(r("BeginningScale"), Double), .EndScale = DirectCast(r("EndScale"), Double),
                                                       .SamplingTime = DirectCast(r("SamplingTime"), Integer), .Table = TableName}
            mChannels.Add(sic)

            If sDig Then
                mOnlyAnalog = False
            Else
                mOnlyDigital = False
            End If
        Next

        ' For every analog channel not itself ending in _Min or _Max, adds _Min and _Max entries
        ' copied from it unless the file already lists them: Temp adds Temp_Min and Temp_Max with
        ' Temp's table and scale. The loop bound is read once, so the added entries are not
        ' visited.
        For ctr As Integer = 0 To mChannels.Count - 1
            Dim sic As ChannelTable = mChannels(ctr)
            If Not sic.IsDigital AndAlso Not sic.Name.EndsWith("_Min") AndAlso Not sic.Name.EndsWith("_Max") Then
                Dim minName As String = sic.Name + "_Min"
                Dim MinTable As ChannelTable = getChannelTableFromName(minName)
                If (MinTable Is Nothing) Then
                    Dim sicCurr As ChannelTable = mChannels(ctr)
                    MinTable = New ChannelTable With {.Name = minName,
                    .Description = sicCurr.Description,
                    .IsDigital = sicCurr.IsDigital,
                    .UdM = sicCurr.UdM,
                    .BeginningScale = sicCurr.BeginningScale,
                    .EndScale = sicCurr.EndScale,
                    .SamplingTime = sicCurr.SamplingTime,
                    .Table = sicCurr.Table}
                    mChannels.Add(MinTable)
                End If

                Dim maxName As String = sic.Name + "_Max"
                Dim MaxTable As ChannelTable = getChannelTableFromName(maxName)
                If (MaxTable Is Nothing) Then
                    Dim sicCurr As ChannelTable = mChannels(ctr)
                    MaxTable = New ChannelTable With {.Name = maxName,
                    .Description = sicCurr.Description,
                    .IsDigital = sicCurr.IsDigital,
                    .UdM = sicCurr.UdM,
                    .BeginningScale = sicCurr.BeginningScale,
                    .EndScale = sicCurr.EndScale,
                    .SamplingTime = sicCurr.SamplingTime,
                    .Table = sicCurr.Table}
                    mChannels.Add(MaxTable)
                End If

            End If
        Next

        ' A file with a single kind forces its radio button and disables the other.
        If mOnlyAnalog Then
            rbAnalog.Checked = True
            rbDigital.Enabled = False
        End If
        If mOnlyDigital Then
            rbDigital.Checked = True
            rbAnalog.Enabled = False
        End If

        ct.Dispose()
        da.Dispose()

        Return True
    End Function

    Private Sub riempiCombo(ByVal isAnalog As Boolean)
        mCurrentChannels.Clear()
        ' Digital channels when isAnalog is False, analog otherwise, sorted by name; a new list
        ' replaces the old one, so each pen is handed the new list.
        mCurrentChannels = (From c In Me.mChannels Where c.IsDigital = (isAnalog = False) Order By c.Name).ToList
        ' Riempio le varie celle Combobox
        For Each p As PenData In mPenData
            p.Control.ListaCanali = mCurrentChannels
        Next
    End Sub
    ''' <summary>
    ''' Linear search returning the first channel with exactly this name, or Nothing.
    ''' </summary>
    Private Function getChannelTableFromName(ByVal name As String) As ChannelTable
        For Each c As ChannelTable In mChannels
            If c.Name = name Then
                Return c
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Exports every column of every data table to a new numbered CSV next to the data file,
    ''' optionally limited to a date range. It opens its own connection and writes rows of the
    ''' tables side by side by row position, not by timestamp.
    ''' </summary>
    Public Sub ExportToCSV(ByVal selezionaDate As Boolean, ByVal dataIniziale As DateTime, ByVal dataFinale As DateTime)
        Dim conn As System.Data.SQLite.SQLiteConnection = New SQLiteConnection(Funzioni.GetConnectionString(mFile))
        Dim dtList As New List(Of System.Data.DataTable)
        Dim dt As DataTable
        Dim s As String = String.Empty
        ' With a date range the same WHERE and ORDER BY clause is appended to every table query.
        If selezionaDate Then
            'seleziona intervallo tempo
            s = " WHERE ([TimeStamp] BETWEEN " & Funzioni.DbStrDate(dataIniziale) & " AND " & Funzioni.DbStrDate(dataFinale) & ") ORDER BY [TimeStamp]"
        End If

        If conn IsNot Nothing Then
            conn.Open()
            Dim vecchiaVersioneSchemaDb As Boolean = mDataTableNames.Contains(DATA_TABLE_NAME)
            Dim selectsql As String = "SELECT * FROM "
            'tutte le tabelle dei dati
            Dim da As SQLiteDataAdapter
            Dim sb As StringBuilder = New StringBuilder
            For ctr As Integer = 0 To mDataTableNames.Count - 1
                dt = New DataTable
                da = New SQLiteDataAdapter(selectsql & mDataTableNames(ctr) & s, conn)
                da.Fill(dt)
                dtList.Add(dt)
                da.Dispose()

                ' Intestazione del file di esportazione
                If ctr = 0 Then
                    ' The first table contributes its column 0; every table contributes its
                    ' columns from index 1, which leaves out the other tables' column 0.
                    sb.Append(dt.Columns(0).ToString)
                End If
                For idx As Integer = 1 To dt.Columns.Count - 1
                    sb.Append(";" + dt.Columns(idx).ToString)
                Next
            Next
            sb.Append(vbCrLf)

            ' The first table's row count drives the loop; row r of every table is written on one
            ' line, fields separated by semicolons.
            For r As Integer = 0 To dtList(0).Rows.Count - 1
                For ctr As Integer = 0 To mDataTableNames.Count - 1
                    If ctr = 0 Then
                        sb.Append(dtList(ctr).Rows(r)(0).ToString)
                    End If
                    For idx As Integer = 1 To dtList(ctr).Columns.Count - 1
                        sb.Append(";" + dtList(ctr).Rows(r)(idx).ToString)
                    Next
                Next
                sb.Append(vbCrLf)
            Next

            For ctr As Integer = 0 To mDataTableNames.Count - 1
                dtList(ctr).Dispose()
            Next
            dtList.Clear()
            Dim path As String = System.IO.Path.GetDirectoryName(Me.File)
            Dim rootFile As String = path & "\" & System.IO.Path.GetFileNameWithoutExtension(Me.File)
            ' Numbering starts at 1 and takes the first free name: if data1.csv exists, data2.csv
            ' is written.
            Dim i As Integer = 1
            Dim tryFile As String
            While True
                tryFile = rootFile & i & ".csv"
                If Not IO.File.Exists(tryFile) Then
                    rootFile = tryFile
                    Exit While
                End If
                i += 1
            End While
            ' Alla fine crea il file di esportazione
            Dim sw As New StreamWriter(rootFile)
            sw.Write(sb.ToString)
            sw.Close()
            modMain.Logger.WriteInfo(TestiLoc.CSVGenerato.FormatWith(rootFile))
            MsgBox(TestiLoc.CSVGenerato.FormatWith(rootFile), MsgBoxStyle.Information)

        Else
            modMain.Logger.WriteError(TestiLoc.CSVErrore)
            MsgBox(TestiLoc.CSVErrore, MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the selected names whose channel lives in the given table, in selection order; a name
    ''' selected twice is kept twice.
    ''' </summary>
    Private Function getCanaliPerDataTable(ByVal canaliSelezionati As List(Of String), ByVal datatable As String) As List(Of String)
        Dim canali As List(Of String) = New List(Of String)
        For Each s As String In canaliSelezionati
            For Each c As ChannelTable In mChannels
                If c.Name = s AndAlso c.Table = datatable Then
                    canali.Add(s)
                End If
            Next
        Next
        Return canali
    End Function

    ''' <summary>
    ''' Brings mDati up to date for the requested range and channels, reloading only the missing
    ''' edge when the change allows it, and records what it loaded for the next call.
    ''' </summary>
    Private Sub fillDati(ByVal dataStart As DateTime, ByVal dataEnd As DateTime, ByVal canaliSelezionati As List(Of String))
        'isVero = true, allora devo ricalcolare tutti i dati 
        'isVero = false, allora devo ricalcolare i dati mancanti nell'intervallo speficificato e aggiungerli alla tabella mDati

        'controlli variazione periodo temporale
        Dim isVero, isPartial As Boolean
        ' Without a connection or data tables the cache becomes an empty table, so callers find
        ' zero rows.
        If mConn Is Nothing OrElse mDataTableNames.Count = 0 Then
            mDati = New DataTable
            Exit Sub
        End If

        ' Static locals remember the previous call's channels and range for this control instance
        ' between calls.
        Static mLastSelected As New List(Of String)
        Static mLastDate1, mLastDate2 As DateTime

        'controlli per decidere se ricalcolare la tabella mDati completamente o parzialmente rispetto ai parametri in ingresso. 
        isVero = False
        'se mLastSelected.count = 0 allora sto selezionando le penne, riempio completamente.
        If mLastSelected.Count = 0 OrElse mLastSelected.Count <> canaliSelezionati.Count Then
            ' A different channel count, or a different name at any position, forces a full
            ' reload; the same names in another order also count as different.
            isVero = True
        Else
            For iT As Integer = 0 To canaliSelezionati.Count - 1
                If mLastSelected(iT) <> canaliSelezionati(iT) Then
                    isVero = True
                    Exit For
                End If
            Next
            If isVero = False Then 'se è uguale continuo controlli date
                ' Example: last range 10:00-11:00 and new 10:00-11:30 with the same pens fetches
                ' only 11:00-11:30 and merges it in; new 09:30-11:00 fetches 09:30-10:00 and
                ' merges the cache into it; any other change reloads everything.
                If mLastDate1 = dataStart AndAlso dataEnd > mLastDate2 Then
                    'data iniziale uguale, mancano i dati finali
                    isPartial = False
                ElseIf dataStart < mLastDate1 AndAlso dataEnd = mLastDate2 Then
                    'data finale uguale, mancano i dati iniziali
                    isPartial = True
                Else
                    isVero = True
                End If
            End If
        End If

        'se è vero devo ricalcolare tutto.......
        If isVero Then
            'assegnazione diretta del nuovo datatable
            If mDati IsNot Nothing Then mDati.Dispose()
            ' Full reload through getDati; the old table is disposed first.
            mDati = getDati(dataStart, dataEnd, canaliSelezionati)
        Else
            'per reperire gli ultimi dati mancanti e poi unirli a mDati
            If isPartial Then
                ' Both tables carry the timestamp as primary key, so the boundary row fetched by
                ' both queries merges into one row instead of being doubled.
                Dim mdati1 As DataTable = getDati(dataStart, mLastDate1, canaliSelezionati)
                mdati1.Merge(mDati)
                'assegnazione diretta del nuovo datatable
                mDati.Dispose()
                mDati = mdati1
            Else
                Dim mdati2 As DataTable = getDati(mLastDate2, dataEnd, canaliSelezionati)
                mDati.Merge(mdati2)
                'sono stati uniti con mdati2 adesso faccio la dispose
                mdati2.Dispose()
            End If

        End If
        ' The previous selection is copied, not referenced, so later changes to the caller's list
        ' don't affect the comparison.
        mLastSelected.Clear()
        mLastSelected.AddRange(canaliSelezionati)

        mLastDate1 = dataStart
        mLastDate2 = dataEnd
    End Sub
    ''' <summary>
    ''' Queries the first data table for its share of the selected channels, then merges each other
    ''' table holding any selected channel. The first table is queried even when none of its
    ''' channels are selected, so the result keeps its timestamp column.
    ''' </summary>
    Private Function getDati(ByVal dataStart As DateTime, ByVal dataEnd As DateTime, ByVal canaliSelezionati As List(Of String)) As DataTable
        Dim stime As DateTime = Now
        Dim dt As DataTable

        'prende i canali che appartengono alla prima tabella dati mDataTableNames(0)
        Dim canali As List(Of String) = getCanaliPerDataTable(canaliSelezionati, mDataTableNames(0))
        'reperisce i dati interessati ai canali selezionati. 
        dt = QueryChannels(mConn, mDataTableNames(0), dataStart, dataEnd, canali)
        'item campo.. la chiave che si ripete 
        dt.PrimaryKey = New DataColumn() {dt.Columns(0)}
        Dim dt2 As DataTable
        ' Column 0 is the key on both sides, so Merge joins rows with the same timestamp and adds
        ' rows whose timestamp only the later table has.
        For ctr As Integer = 1 To mDataTableNames.Count - 1
            canali = getCanaliPerDataTable(canaliSelezionati, mDataTableNames(ctr))
            If canali.Count > 0 Then
                dt2 = QueryChannels(mConn, mDataTableNames(ctr), dataStart, dataEnd, canali)
                dt2.PrimaryKey = New DataColumn() {dt2.Columns(0)}
                dt.Merge(dt2)
                dt2.Dispose()
            End If
        Next

        ' Traces the requested range and the elapsed milliseconds of the queries.
        Logger.WriteTrace("Richiesta dati: " & dataStart.ToString & " - " & dataEnd.ToString & " - ms: " & (Now - stime).TotalMilliseconds)

        Return dt
    End Function

#End Region

    Private Property dataSeriesTooltipText() As String
        Get
            Return mDstt
        End Get
        Set(ByVal Value As String)
            ' The pattern is pushed to every series only when it changes.
            If mDstt <> Value Then
                mDstt = Value
                For Each s As ChartDataSeries In Chart.ChartGroups(0).ChartData.SeriesList
                    s.TooltipText = mDstt
                Next
            End If
        End Set
    End Property

#Region " updateTimeSelection "
    ''' <summary>
    ''' Redraws only in trend mode with automatic update on, then drops the old value labels and
    ''' recentres the cursor marker when it lies outside the new X range.
    ''' </summary>
    Private Sub timeSelectUpdate()
        'chiamare sempre dopo aver cambiato gli update controls
        If rbLineaCont.Checked AndAlso chkAggiornamentoAuto.Checked Then
            aggiornaGrafico(True)
            Chart.ChartLabels.LabelsCollection.Clear()
            If mValueLabel IsNot Nothing Then
                ' Example: axis 10:00 to 11:00 with the marker at 09:30 moves it to 10:30.
                If mValueLabel.DateTimeValue < DateTime.FromOADate(Chart.ChartArea.AxisX.Min) OrElse mValueLabel.DateTimeValue > DateTime.FromOADate(Chart.ChartArea.AxisX.Max) Then
                    mValueLabel.DateTimeValue = DateTime.FromOADate((Chart.ChartArea.AxisX.Max + Chart.ChartArea.AxisX.Min) / 2)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' The histogram range runs from its own start picker for the number of days of the chosen
    ''' scale; a redraw follows only with automatic update on.
    ''' </summary>
    Private Sub istogrammaUpdate()
        If rbIstogramma.Checked Then
            mDataStart = Me.dtpIstDateStart.Value
            mDataEnd = IstDataFine
            If chkAggiornamentoAuto.Checked Then
                aggiornaGrafico(False)
            End If
        End If
    End Sub
#End Region

#Region " ctlPenna "
    ''' <summary>
    ''' Reloads data for the whole selection and redraws every checked pen on times rebuilt for the
    ''' current range, which may have changed without a redraw while automatic update is off.
    ''' Ignored while mUpdateCtl is set.
    ''' </summary>
    Private Sub ctlPenna_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender is found in mPenData by its Index, so the index must still be current.
        If Me.DesignMode Then Exit Sub
        If Not mUpdateCtl Then
            Dim p As ctlPenna = CType(sender, ctlPenna)
            Dim pd As PenData = mPenData(p.Index)

            If mSeriesList Is Nothing Then Exit Sub
            fillDati(mDataStart, mDataEnd, Me.PenneSelezionate)

            If mDati IsNot Nothing AndAlso mDati.Rows.Count > 0 Then
                If rbDigital.Checked Then
                    ' In digital mode the pen's previous Y values are dropped before the redraw.
                    pd.Serie.Y.Clear()
                End If
                pd.Serie.Label = p.Canale
                pd.Serie.TooltipText = dataSeriesTooltipText
                'aggiorna grafico chiede l'aggiornamento del colore penna e ricalcola il grafico a schermo
                aggiornaGrafico(rbLineaCont.Checked)


                ' Visibility and color are set only when the series has points; otherwise the
                ' series keeps the state aggiornaGrafico left it in.
                If pd.Serie.PointData.Length > 0 Then
                    If p.Checked Then
                        pd.Serie.Display = C1.Win.C1Chart.SeriesDisplayEnum.Show
                        ' Cambia il colore della serie in caso sia visibile
                        pd.Serie.LineStyle.Color = p.Colore
                        pd.Serie.SymbolStyle.Color = p.Colore
                    Else
                        pd.Serie.Display = C1.Win.C1Chart.SeriesDisplayEnum.Hide
                    End If
                End If
            End If
            pd = Nothing
        End If
        ' Runs even while mUpdateCtl is set, so the tri-state box follows pen changes made by
        ' code.
        setChkVisible()
    End Sub

    Private Sub CtlPenna_ToRemove(ByVal sender As Object, ByVal e As System.EventArgs)
        RemovePenControl(CType(sender, ctlPenna))
    End Sub

    Private mVisibleCheckAll As Boolean
    ''' <summary>
    ''' Checked when every pen is checked, unchecked when none is, indeterminate otherwise; with no
    ''' pens both flags stay True and the box shows checked. Skipped while chkVisible itself is
    ''' changing the pens. Every control in the panel is treated as a pen.
    ''' </summary>
    Private Sub setChkVisible()
        If mVisibleCheckAll Then Exit Sub
        Dim allVisible As Boolean = True, allHidden As Boolean = True
        Dim pnl As ctlPenna
        For Each pnl In pnlPenne.Controls
            If pnl.Checked Then
                allHidden = False
                Exit For
            End If
        Next
        For Each pnl In pnlPenne.Controls
            If Not pnl.Checked Then
                allVisible = False
                Exit For
            End If
        Next
        If (allVisible) Then
            Me.chkVisible.CheckState = CheckState.Checked
        Else
            If (allHidden) Then
                Me.chkVisible.CheckState = CheckState.Unchecked
            Else
                Me.chkVisible.CheckState = CheckState.Indeterminate
            End If
        End If

    End Sub
#End Region

#Region " Aggiorna Grafico "
    ''' <summary>
    ''' Refreshes the cache, builds the shared time axis at the data sampling time (trend) or at the
    ''' histogram frequency, copies it into every series, then recomputes each checked pen;
    ''' unchecked pens are not recomputed.
    ''' </summary>
    Private Sub aggiornaGrafico(ByVal lineaContinua As Boolean)
        If Me.DesignMode Then Exit Sub
        If mSeriesList Is Nothing Then Exit Sub
        'controlla se è necessario rivedere il datatable mdati
        fillDati(mDataStart, mDataEnd, Me.PenneSelezionate)

        'calcola xtempi globale. Tutti i tempi devono essere equidistanti, quindi usiamo
        'una lista globale di tempi per l'asse x. Comune a tutte le serie.
        Dim xTempi() As DateTime
        Dim ctr As Integer
        If lineaContinua Then
            xTempi = generaTempi(mSampling)
        Else
            ' The frequency value is taken as hours: 2 gives 7200-second buckets.
            Dim sampling As Integer = CInt(cmbFrequenza.SelectedValue) * 3600
            xTempi = generaTempi(sampling)
        End If

        ' The X axis shows exactly the requested range, even where data is missing.
        Chart.ChartArea.AxisX.SetMinMax(mDataStart, mDataEnd)
        ' Every series, checked or not, gets the same X times, which markerMoved and the digital
        ' branch rely on.
        For Each serie As ChartDataSeries In mSeriesList
            'tutte le serie hanno gli stessi tempi sull'asse x
            serie.X.CopyDataIn(xTempi)
        Next

        For ctr = 0 To mPenData.Count - 1
            If mPenData(ctr).Control.Checked Then
                Me.aggiornaGrafico(ctr)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reduces one pen's cached rows to one value per bucket. Each bucket ends at a cursor time and
    ''' takes the rows up to it; trend mode averages the non-null values, histogram mode takes their
    ''' max or min, and a bucket with no value gets the chart's hole value. markerMoved and
    ''' valueToChart treat the result's positions as positions on the time axis from generaTempi.
    ''' </summary>
    Private Function generaDati(ByVal penna As ctlPenna, ByVal samplingTime As Integer) As Double()
        ' Nothing to compute returns a one-element array holding 0.
        If samplingTime = 0 OrElse mDati.Rows.Count = 0 OrElse Not penna.Checked OrElse String.IsNullOrEmpty(penna.Canale) Then
            Dim emptyDati(0) As Double
            Return emptyDati
        End If
        Dim plottenna As New List(Of Double)
        ' Column names in mDati use underscores where the channel name has spaces.
        Dim PointName As String = penna.Canale.Replace(" "c, "_"c)

        'il periodo totale in secondi
        Dim totperiod As Double = mDataEnd.Subtract(mDataStart).TotalSeconds
        'hole = valore assoluto da sostituire al Punto a canale NULL
        Dim hole As Double = Chart.ChartGroups(0).ChartData.Hole

        'punti
        Dim values As Double = Math.Round(totperiod / samplingTime)
        ' Example: 1 hour at 10 s gives round(3600 / 10) = 360 buckets of 10 s; 1 day at 10 s
        ' gives 8640, capped to 1000, so buckets are 86.4 s wide.
        If values > NUM_CAMPIONI_MAX Then
            values = NUM_CAMPIONI_MAX
        End If

        'intervallo in secondi sul punto.
        Dim ipotfrtime As Double = totperiod / values

        'gestione valori fittizi
        If ipotfrtime < samplingTime OrElse Double.IsNaN(ipotfrtime) OrElse Double.IsNegativeInfinity(ipotfrtime) OrElse Double.IsPositiveInfinity(ipotfrtime) Then
            ' Reached when a range under half a sample rounds to 0 buckets, giving 0 / 0 = NaN or
            ' x / 0 = infinity, or when the cap cannot apply; the width falls back to
            ' samplingTime.
            ipotfrtime = samplingTime
        End If

        ' The first cursor is one bucket after the start, so each cursor marks the end of its
        ' bucket.
        Dim cursor As DateTime = mDataStart.AddSeconds(ipotfrtime)
        Dim ctr2 As Integer = 0
        Dim ctrmm As Integer

        If rbIstogramma.Checked Then
            ' Stops at the range end or when the rows run out; trailing buckets without rows are
            ' not emitted.
            Do While cursor <= mDataEnd AndAlso ctr2 < mDati.Rows.Count 'dati all'interno dell intervallo di visualizzazione principale
                'valore max e valore min
                Dim max As Double = Double.NegativeInfinity, min As Double = Double.PositiveInfinity
                With mDati
                    ' A first row later than the cursor means empty buckets; each adds a hole and
                    ' moves the cursor on.
                    Do While CDate(.Rows(ctr2)(0)) > cursor  'nel malaugurato caso ci siano valori penne prima dell'inizio...
                        plottenna.Add(hole)
                        cursor = cursor.AddSeconds(ipotfrtime)
                    Loop
                    ' Takes every row up to and including the cursor time; rows earlier than the
                    ' range start also land in the first bucket.
                    Do While ctr2 < .Rows.Count AndAlso CDate(.Rows(ctr2)(0)) <= cursor 'finche sono entro l'intervallo cursor o precedente
                        'controllo che il valore non sia nullo
                        If Not .Rows(ctr2)(PointName) Is DBNull.Value Then
                            'valori massimi e minimi nell'intervallo preso 
                            If max < CDbl(.Rows(ctr2)(PointName)) Then
                                max = CDbl(.Rows(ctr2)(PointName))
                            End If
                            If min > CDbl(.Rows(ctr2)(PointName)) Then
                                min = CDbl(.Rows(ctr2)(PointName))
                            End If
                        End If
                        ctr2 += 1
                    Loop
                    'in base alla selezione del max min avremo il max o il min; un intervallo di soli valori nulli è un buco
                    If Double.IsNegativeInfinity(max) Then
                        ' A bucket whose rows are all null keeps max at negative infinity and
                        ' becomes a hole.
                        plottenna.Add(hole)
                    ElseIf rbMax.Checked Then
                        plottenna.Add(max)
                    Else
                        plottenna.Add(min)
                    End If

                    cursor = cursor.AddSeconds(ipotfrtime)
                End With


            Loop


        Else
            With mDati
                ' linea continua prende la media nell'intervallo
                If CDate(.Rows(0)(0)) = cursor.AddSeconds(-ipotfrtime) Then
                    ' Reached when the first row lies exactly at the range start; it becomes a
                    ' point of its own, matching the extra time generaTempi adds in front.
                    Dim gv As Object = .Rows(0)(PointName)
                    If gv Is DBNull.Value Then
                        plottenna.Add(hole)
                    Else
                        plottenna.Add(CDbl(gv))
                    End If

                    ctr2 += 1
                End If
                ' Same bucket walk as the histogram branch, but each bucket yields the mean of its
                ' non-null values.
                Do While cursor <= mDataEnd AndAlso ctr2 < mDati.Rows.Count
                    Dim ctrCamp As Integer = 0
                    Dim somma As Double = 0
                    ' con tabelle vecchie c'è sempre un precedente dopo la data di cursor.
                    Do While CDate(.Rows(ctr2)(0)) > cursor

                        ' A row exactly one second after the cursor stops the skip; the bucket
                        ' then goes through the averaging pass below.
                        If erroreTempi(CDate(.Rows(ctr2)(0)), cursor) Then
                            Exit Do
                        End If

                        plottenna.Add(hole)
                        cursor = cursor.AddSeconds(ipotfrtime)
                    Loop
                    While ctr2 < .Rows.Count AndAlso CDate(.Rows(ctr2)(0)) <= cursor
                        If Not .Rows(ctr2)(PointName) Is DBNull.Value Then
                            somma += CDbl(.Rows(ctr2)(PointName))
                            ctrCamp += 1
                        End If
                        ctr2 += 1
                    End While
                    'verifichiamo se ci sono campionamenti e ricaviamo la media.
                    If ctrCamp <> 0 Then
                        ' Example: 2, null and 4 average to 3, since null rows are not counted.
                        somma = somma / ctrCamp
                    Else
                        somma = hole
                    End If
                    plottenna.Add(somma)
                    cursor = cursor.AddSeconds(ipotfrtime)
                Loop

            End With
        End If
        'Valori digitali riportati a 0 o 1
        For ctrmm = 0 To plottenna.Count - 1
            If plottenna(ctrmm) <> hole Then
                If rbDigital.Checked Then
                    If plottenna(ctrmm) < 0.5 Then
                        plottenna(ctrmm) = 0
                    Else
                        plottenna(ctrmm) = 1
                    End If
                End If
            End If
        Next


        Return plottenna.ToArray

    End Function

    ''' <summary>
    ''' Funzione che controlla la correttezza dei punti nel grafico.
    ''' </summary>
    ''' <param name="DataIndex"></param>
    ''' <param name="DataCursor"></param>
    ''' <returns>True se le due date differiscono di un secondo esatto</returns>
    ''' <remarks></remarks>
    Private Function erroreTempi(ByVal DataIndex As DateTime, ByVal DataCursor As DateTime) As Boolean
        If (DataCursor.AddSeconds(1) = DataIndex) OrElse (DataCursor.AddSeconds(-1) = DataIndex) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Uses the same bucket width rules as generaDati, but always with at least one bucket. It
    ''' emits the end time of every bucket, empty ones included, so its length matches what
    ''' generaDati returns. Example: 10:00:00 to 10:01:00 at 10 s gives up to six times, 10:00:10 to
    ''' 10:01:00. In trend mode it adds 10:00:00 in front when the first row is exactly at the
    ''' start. It stops early when the rows run out.
    ''' </summary>
    Private Function generaTempi(ByVal samplingTime As Integer) As DateTime()
        ' With no data or a zero sampling time this returns one default DateTime, mirroring the
        ' one-element result of generaDati.
        If samplingTime = 0 OrElse mDati.Rows.Count = 0 Then
            Dim emptyData(0) As DateTime
            Return emptyData
        End If

        Dim plotTempi As New List(Of DateTime)
        'reperisce l'intervallo in secondi totale
        Dim totperiod As Double = mDataEnd.Subtract(mDataStart).TotalSeconds
        'valuta il numero di valori.
        Dim values As Double = Math.Round(totperiod / samplingTime)
        ' A range shorter than half a sample still gets one bucket, so the width becomes the whole
        ' range and then at least samplingTime.
        If values = 0 Then values = 1

        If values > NUM_CAMPIONI_MAX Then
            values = NUM_CAMPIONI_MAX
        End If
        'intervallo di tempo tra i punti
        Dim SamplingFraction As Double = totperiod / values

        If SamplingFraction < samplingTime Then
            SamplingFraction = samplingTime
        End If

        Dim cursor As DateTime = mDataStart

        'trovo il primo dato nell'intervallo corrente
        Dim ctr As Integer = 0
        'solo il trend dà un punto proprio alla riga all'inizio; l'istogramma la conta nella prima barra
        If Not rbIstogramma.Checked AndAlso CDate(mDati.Rows(0)(0)) = cursor Then
            ' Only the trend gives the row at the start its own time; in histogram mode that row
            ' is counted in the first bar.
            plotTempi.Add(cursor)
            ctr += 1 'incrementa
        End If
        cursor = cursor.AddSeconds(SamplingFraction)
        Do While cursor <= mDataEnd AndAlso ctr < mDati.Rows.Count
            'ciclo su date dati
            With mDati
                ' Empty buckets still get a time, so the axis keeps even spacing across gaps in
                ' the data.
                While CDate(.Rows(ctr)(0)) > cursor
                    plotTempi.Add(cursor)
                    cursor = cursor.AddSeconds(SamplingFraction)
                End While
                While ctr < .Rows.Count AndAlso CDate(.Rows(ctr)(0)) <= cursor
                    ctr += 1
                End While
                plotTempi.Add(cursor)
                cursor = cursor.AddSeconds(SamplingFraction)
            End With
        Loop
        Return plotTempi.ToArray()
    End Function
#End Region

    ''' <summary>
    ''' Recomputes one pen. In trend mode it builds its values at the data sampling time and applies
    ''' the chosen normalization and Y limits for analog, or redraws all digital pens with stacked
    ''' offsets; in histogram mode it uses the frequency buckets and automatic Y limits. The result
    ''' reaches the chart through valueToChart.
    ''' </summary>
    Private Sub aggiornaGrafico(ByVal index As Integer)
        Dim pd As PenData = mPenData(index)
        If rbLineaCont.Checked Then
            'linea continua
            ' Resetta il Minimo e Massimo agli asse y
            Dim asse As C1.Win.C1Chart.Axis = Me.Chart.ChartArea.AxisY
            With asse
                .AutoMin = True
                .AutoMax = True
                .AnnoMethod = C1.Win.C1Chart.AnnotationMethodEnum.Values
            End With

            ' The chart type is set on each trend redraw, and the digital branch switches it to
            ' Step again below.
            Chart.ChartGroups(0).ChartType = Chart2DTypeEnum.XYPlot

            ' Assegna il colore alle serie
            pd.Serie.LineStyle.Color = pd.Control.Colore
            pd.Serie.SymbolStyle.Color = pd.Control.Colore

            'genera i dati da plottare
            pd.ValoriReali = generaDati(pd.Control, mSampling)

            ' Normalization applies only to analog pens; digital pens use the stacked 0/1 layout
            ' in the branch below.
            If rbAnalog.Checked Then
                ' The combo index selects none, own min/max, scale range or centred offset/scale,
                ' in that order.
                Select Case cmbNormalizzazione.SelectedIndex
                    Case 0
                        pd.ValoriNormalizzati = pd.ValoriReali
                        ' Nel caso di no normalizzazione, ripristino la condizione iniziale di AutoMin ed AutoMax
                        If mZoom <= 0 Then
                            ' Y limits are only reset when not zoomed, so a zoomed view keeps the
                            ' limits set in Chart_MouseUp.
                            Me.Chart.ChartArea.AxisY.AutoMax = True
                            Me.Chart.ChartArea.AxisY.AutoMin = True
                        End If

                    Case 1
                        pd.ValoriNormalizzati = normalizzazione(pd.ValoriReali, pd.Control, TipoNormalizzazione.MaxMin)
                        If mZoom <= 0 Then
                            'Y max e min
                            Me.Chart.ChartArea.AxisY.Max = 100
                            ' Percent scaling puts values into 0 to 100, so the axis is fixed
                            ' there.
                            Me.Chart.ChartArea.AxisY.Min = 0
                        End If

                    Case 2
                        pd.ValoriNormalizzati = normalizzazione(pd.ValoriReali, pd.Control, TipoNormalizzazione.FondoScala)
                        If mZoom <= 0 Then
                            Me.Chart.ChartArea.AxisY.Max = 100
                            Me.Chart.ChartArea.AxisY.Min = 0
                        End If
                    Case 3
                        pd.ValoriNormalizzati = normalizzazione(pd.ValoriReali, pd.Control, TipoNormalizzazione.ZeroCentrale)
                        ' Y max e min
                        If mZoom <= 0 Then
                            Me.Chart.ChartArea.AxisY.Max = 100
                            Me.Chart.ChartArea.AxisY.Min = -100
                        End If
                End Select
            Else
                'trova il numero di penne visibili per poter offsettare
                'i plots digitali...
                Dim n As Integer = 0
                ' Only checked pens get a lane on the stacked axis.
                For Each pdx As PenData In mPenData
                    If pdx.Control.Checked Then
                        n += 1
                    End If
                Next

                'imposta max, min e valuelabels
                Dim y As Axis = Chart.ChartArea.AxisY
                y.Min = 0 'se lascio auto min il valore viene settato a 0.1
                ' Example: 3 digital pens give Max = 3 * 1.2 + 0.2 = 3.8, with OFF/ON labels at
                ' 0.2/1.2, 1.4/2.4 and 2.6/3.6.
                y.Max = (1.2F * n) + DigOffset
                y.AnnoMethod = AnnotationMethodEnum.ValueLabels
                y.ValueLabels.Clear()
                For ctr As Integer = 0 To n - 1
                    y.ValueLabels.Add((DigOffset + (ctr * 1.2F)), "OFF")
                    y.ValueLabels.Add((1.2F + (ctr * 1.2F)), "ON")
                Next

                Dim offsetIdx As Integer = 0

                ' Clears the first n series, one for each checked pen, before all digital series
                ' are rewritten below.
                For idx As Integer = 0 To n - 1
                    mSeriesList(idx).Y.Clear()
                Next

                'calcola valori digitali normalizzati...
                For Each pdx As PenData In mPenData
                    ' Every pen is handled, so one call redraws all digital pens; each checked pen
                    ' takes the next lane in panel order.
                    Dim idxPen As Integer = pdx.Control.Index
                    If pdx.Control.Checked Then
                        If pdx.ValoriReali IsNot Nothing Then
                            pdx.ValoriNormalizzati = offsetDigitale(pdx.ValoriReali, (DigOffset + (offsetIdx * 1.2F)))    'offsetta le serie
                        End If
                        offsetIdx += 1
                    End If

                    'copio il tempo dalla serie precedente, tanto è sempre lo stesso.
                    Dim c() As Date = Me.mSeriesList(0).X.CopyDataOut
                    ' Every series gets series 0's times and, when it has values, its offset
                    ' values.
                    With pdx.Serie
                        .LineStyle.Color = pdx.Control.Colore
                        .SymbolStyle.Color = pdx.Control.Colore
                        .X.CopyDataIn(c)
                        If pdx.ValoriReali IsNot Nothing Then
                            .Y.CopyDataIn(pdx.ValoriNormalizzati)

                        End If
                    End With
                Next
                ' Step drawing keeps each 0/1 level flat until the next sample.
                Chart.ChartGroups(0).ChartType = Chart2DTypeEnum.Step

            End If

        Else
            'ISTOGRAMMA
            Dim sampling As Integer = CInt(cmbFrequenza.SelectedValue) * 3600
            ' Resetta il Minimo e Massimo agli asse y
            Me.Chart.ChartArea.AxisY.AutoMax = True
            ' Histogram bars always use automatic Y limits, whatever the zoom or normalization.
            Me.Chart.ChartArea.AxisY.AutoMin = True

            ' The frequency value counts in hours, as in aggiornaGrafico(Boolean).
            pd.ValoriReali = generaDati(pd.Control, sampling)
            pd.ValoriNormalizzati = pd.ValoriReali
        End If


        ' Writes the values into this pen's series, or hides it when there are none.
        valueToChart(index, pd.ValoriNormalizzati)
        pd = Nothing
    End Sub

    ''' <summary>
    ''' Adds the lane offset to every value that is not a hole; a 1 in lane 2 with offset 0.2 + 2 *
    ''' 1.2 becomes 3.6.
    ''' </summary>
    Private Function offsetDigitale(ByVal v() As Double, ByVal offset As Single) As Double()
        Dim ret(v.Length - 1) As Double
        Dim hole As Double = Chart.ChartGroups(0).ChartData.Hole
        For ctr As Integer = 0 To v.Length - 1
            If v(ctr) <> hole Then
                ret(ctr) = v(ctr) + offset
            Else
                ret(ctr) = v(ctr)
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Maps values to percent. MaxMin uses the pen's own min and max in the data and FondoScala the
    ''' pen's begin and end scale, both as 100 * (v - min) / (max - min); ZeroCentrale uses the
    ''' pen's offset and scale boxes. Holes pass through. Example: scale 0 to 50 and value 20 give
    ''' 40.
    ''' </summary>
    Private Function normalizzazione(ByVal dati() As Double, ByVal penna As ctlPenna, ByVal tipo As TipoNormalizzazione) As Double()
        Dim ret(dati.Length - 1) As Double
        Dim max, min As Double
        Dim i As Integer
        Dim hole As Double = Chart.ChartGroups(0).ChartData.Hole   'valore sostituito al punto null

        Select Case tipo
            Case TipoNormalizzazione.MaxMin
                max = Double.NegativeInfinity
                min = Double.PositiveInfinity
                For i = 0 To dati.Length - 1
                    If dati(i) > max AndAlso dati(i) <> hole Then
                        max = dati(i)
                    End If
                    If dati(i) < min AndAlso dati(i) <> hole Then
                        min = dati(i)
                    End If
                Next
            Case TipoNormalizzazione.FondoScala
                min = penna.BeginScale
                max = penna.EndScale
            Case TipoNormalizzazione.ZeroCentrale
                min = penna.BeginScale
                max = penna.EndScale
        End Select

        ' Example: offset 10 and scale 20 turn 30 into 100 and -10 into -100, the limits of its
        ' -100 to 100 axis. With invalid offset or scale text every value is left unscaled.
        If tipo = TipoNormalizzazione.ZeroCentrale Then
            Dim bOk As Boolean = penna.txtOffset.IsValid AndAlso penna.txtScale.IsValid
            Dim offset, scale As Double
            If bOk Then
                offset = CDbl(penna.txtOffset.Text)
                scale = CDbl(penna.txtScale.Text)
            End If
            For i = 0 To dati.Length - 1
                If dati(i) <> hole AndAlso bOk Then
                    ret(i) = 100 * (dati(i) - offset) / (scale)
                Else
                    ret(i) = dati(i)
                End If
            Next
        Else
            ' Min and max from the MaxMin scan skip holes, so gaps don't stretch the range.
            For i = 0 To dati.Length - 1
                If dati(i) <> hole Then
                    ' A constant signal (max = min) maps to 0 instead of 0 / 0.
                    ret(i) = 100 * (dati(i) - min) / If(max = min, 1, max - min)
                Else
                    ret(i) = dati(i)
                End If
            Next
        End If

        Return ret
    End Function

#Region " GroupBox Aggiornamento "
    Private Sub cmbNormalizzazione_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNormalizzazione.SelectedIndexChanged
        aggiornaGrafico(True)
    End Sub

    ''' <summary>
    ''' A Nothing or empty array hides the pen's series; otherwise its Y values are replaced and it
    ''' is shown.
    ''' </summary>
    Private Sub valueToChart(ByVal indexPenna As Integer, ByVal d() As Double)
        Dim cd As ChartData = Chart.ChartGroups(0).ChartData
        If d IsNot Nothing AndAlso d.Length <> 0 Then
            cd.SeriesList(indexPenna).Y.CopyDataIn(d)
            cd.SeriesList(indexPenna).Display = SeriesDisplayEnum.Show
        Else
            cd.SeriesList(indexPenna).Display = SeriesDisplayEnum.Hide
        End If
    End Sub

    Private Sub btnAggiorna_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAggiorna.Click
        aggiornaGrafico(rbLineaCont.Checked)
    End Sub

    ''' <summary>
    ''' Switches the drawing mode: trend uses the date/time pickers and an XY plot with the cursor
    ''' centred; histogram uses bars, copies the trend start date into its own picker, forces analog
    ''' channels and parks the cursor. Both end with a redraw.
    ''' </summary>
    Private Sub rbLineaCont_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If rbLineaCont.Checked Then
            Chart.ChartGroups(0).ChartType = Chart2DTypeEnum.XYPlot

            pnlTimeSelect.Visible = True
            pnlIstogramma.Visible = False
            'mostra i valori in base al valore data di inzio e data fine attive
            mDataStart = Me.dtpDateStart.Value
            mDataEnd = Me.dtpDateEnd.Value

            Me.gbMaxMinIst.Enabled = False
            Me.lblNorm.Enabled = True
            Me.cmbNormalizzazione.Enabled = True
            Me.lblTime.Enabled = True
            Me.btnOraDx.Enabled = True
            Me.btnOraSx.Enabled = True
            ' Example: range 10:00 to 12:00 puts the marker at 11:00, averaging the two OLE dates.
            mValueLabel.DateTimeValue = DateTime.FromOADate((mDataStart.ToOADate + mDataEnd.ToOADate) / 2)
        Else
            Chart.ChartGroups(0).ChartType = Chart2DTypeEnum.Bar
            Chart.ChartGroups(0).Bar.ClusterWidth = 500

            pnlTimeSelect.Visible = False
            pnlIstogramma.Visible = True
            SetDateTimePikerValue(dtpIstDateStart, dtpDateStart.Value)

            'mostra i valori in base al valore Min o Max calcolato nel periodo dell'ora.
            mDataStart = Me.dtpIstDateStart.Value
            mDataEnd = IstDataFine

            Me.gbMaxMinIst.Enabled = True
            ' OLE date 0 is 30 December 1899, which puts the marker at the start of the OLE scale.
            mValueLabel.DateTimeValue = DateTime.FromOADate(0)
            Me.lblNorm.Enabled = False
            Me.cmbNormalizzazione.Enabled = False
            Me.rbAnalog.Checked = True 'i canali digitali non possono essere visualizzati in modalità istogramma
            Me.lblTime.Enabled = False
            Me.lblTime.Text = String.Empty
            Me.btnOraDx.Enabled = False
            Me.btnOraSx.Enabled = False
        End If
        ' Digital channels can be chosen only in trend mode.
        rbDigital.Enabled = rbLineaCont.Checked
        aggiornaGrafico(rbLineaCont.Checked)
    End Sub

    ''' <summary>
    ''' Fires when rbMax gains and when it loses the check, so each max/min switch redraws once.
    ''' </summary>
    Private Sub rbMax_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbMax.CheckedChanged
        'Carica di Nuovo il grafico
        aggiornaGrafico(False)
    End Sub

    ''' <summary>
    ''' Unchecking horizontal swaps the chart's axes.
    ''' </summary>
    Private Sub rbOrizzontale_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbOrizzontale.CheckedChanged
        Chart.ChartArea.Inverted = Not rbOrizzontale.Checked
    End Sub


#End Region
#Region " Zooming "

    ''' <summary>
    ''' controlla se il mouse è posizionato all'interno dell'aree di plot del grafico
    ''' </summary>
    ''' <param name="p">punto da controllare</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function isMouseInPlotArea(ByVal p As Drawing.Point) As Boolean
        ' Includes the plot area's edges.
        With Chart.ChartArea
            Return (p.X >= .PlotArea.Location.X AndAlso
                    p.X <= .PlotArea.Location.X + .PlotArea.Size.Width AndAlso
                    p.Y >= .PlotArea.Location.Y AndAlso
                    p.Y <= .PlotArea.Location.Y + .PlotArea.Size.Height)
        End With
    End Function

    ''' <summary>
    ''' In trend mode with a file, a right click in a zoomed view restores the range saved at the
    ''' first zoom, and a left press records the start corner in data coordinates and draws an empty
    ''' frame for the rubber band.
    ''' </summary>
    Private Sub Chart_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart.MouseDown
        If Not (String.IsNullOrEmpty(File)) AndAlso rbLineaCont.Checked Then
            If isMouseInPlotArea(Chart.PointToClient(Cursor.Position)) Then

                If e.Button = Windows.Forms.MouseButtons.Right Then
                    ' Ripristina i range originali
                    If mZoom > 0 Then
                        ' X and Y are restored here only for analog pens; digital pens get their
                        ' limits from the redraw below.
                        If rbAnalog.Checked Then
                            ' Assi analogici
                            Me.Chart.ChartArea.AxisX.Max = mDataEnd.ToOADate
                            Me.Chart.ChartArea.AxisX.Min = mDataStart.ToOADate
                            ' Y returns to 0 to 100 when a normalization is selected, otherwise to
                            ' automatic limits.
                            If cmbNormalizzazione.SelectedIndex > 0 Then
                                Me.Chart.ChartArea.AxisY.Min = 0
                                Me.Chart.ChartArea.AxisY.Max = 100
                            Else
                                Me.Chart.ChartArea.AxisY.AutoMin = True
                                Me.Chart.ChartArea.AxisY.AutoMax = True
                            End If
                        End If
                        mZoom = 0
                        ' Ripristina data iniziale e finale
                        cmbIntervallo.SelectedIndex = mIntervalloPrecedente
                        ' The saved range and interval come back and doUpdateCtl syncs the pickers
                        ' before the redraw.
                        mDataStart = mDataInizioPrecedente
                        mDataEnd = mDataFinePrecedente
                        doUpdateCtl()
                        aggiornaGrafico(rbLineaCont.Checked)
                    End If
                    mDragging = False
                Else

                    ' Non zoommare oltre il minimo se ad esempio si hanno meno di 2 punti visualizzati, altrimenti
                    ' il frameStyle.Thick visualizzato in basso a sinistra quando lo si zomma eccessivamente non scompare più

                    If Chart.ChartArea.AxisX.GetMax - Chart.ChartArea.AxisX.GetMin < 0.01 Then
                        'non zommare oltre un fattore
                        Exit Sub
                    End If
                    ' The start is kept in screen coordinates for drawing the frame and converted
                    ' to client coordinates for the data conversion.
                    mMousePosition = Cursor.Position
                    Dim p As Point = mMousePosition
                    p = Chart.PointToClient(p)
                    ' The X result is an OLE date, held in Double as the field comment explains.
                    Chart.ChartGroups(0).CoordToDataCoord(p.X, p.Y, mStartPoint.X, mStartPoint.Y)
                    mRectSize = New Size(0, 0)
                    ControlPaint.DrawReversibleFrame(New Rectangle(mMousePosition, mRectSize), SystemColors.Control, FrameStyle.Thick)
                    mDragging = True
                End If


            End If

        End If
    End Sub

    Private Sub Chart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart.MouseMove
        ' Erases the previous frame by drawing the same rectangle again, then draws the new one
        ' from the start corner to the mouse.
        If mDragging Then
            ControlPaint.DrawReversibleFrame(New Rectangle(mMousePosition, mRectSize), SystemColors.Control, FrameStyle.Thick)
            Dim p As Point = MousePosition
            mRectSize = New Size(p.X - mMousePosition.X, p.Y - mMousePosition.Y)
            ControlPaint.DrawReversibleFrame(New Rectangle(mMousePosition, mRectSize), SystemColors.Control, FrameStyle.Thick)
        End If
        ' Cambia il cursore
        If isMouseInPlotArea(Chart.PointToClient(MousePosition)) Then
            Chart.Cursor = Cursors.Cross
        Else
            Chart.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' In trend mode, finishing a left drag of more than 50 pixels both ways zooms to the dragged
    ''' rectangle; a smaller drag only erases the frame.
    ''' </summary>
    Private Sub Chart_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Chart.MouseUp
        If rbLineaCont.Checked Then
            ' Non fare nulla se il pulsante è il destro, in quanto si vuole mantenere lo zoom
            If e.Button = Windows.Forms.MouseButtons.Right Then
                mDragging = False
                Exit Sub
            End If
            If mDragging Then
                ' Memorizza l'intervallo precedente nel caso non fosse memorizzato
                If mZoom = 0 Then
                    ' Saved only before the first zoom, so nested zooms still restore the original
                    ' view.
                    mIntervalloPrecedente = cmbIntervallo.SelectedIndex
                    mDataInizioPrecedente = dtpDateStart.Value
                    mDataFinePrecedente = dtpDateEnd.Value
                End If
                ' Memorizza il nuovo intervallo
                cmbIntervallo.SelectedIndex = 0
                Dim p As Point = Chart.PointToClient(Cursor.Position)
                ' Both the horizontal and the vertical drag must exceed 50 screen pixels; a thin
                ' drag doesn't zoom.
                If Math.Abs(Cursor.Position.X - mMousePosition.X) > 50 AndAlso Math.Abs(Cursor.Position.Y - mMousePosition.Y) > 50 Then
                    Chart.ChartGroups(0).CoordToDataCoord(p.X, p.Y, _
                                                          mEndPoint.X, mEndPoint.Y)
                    ' Non permettere di zoommare in modo da vedere date precedenti alla Min Date o successive alla Max Date
                    Chart.ChartArea.AxisY.AutoMin = False
                    Chart.ChartArea.AxisY.AutoMax = False
                    ' The corners are ordered so Min is below Max whichever way the user dragged.
                    If mEndPoint.X >= mStartPoint.X Then
                        Chart.ChartArea.AxisX.Max = mEndPoint.X
                        Chart.ChartArea.AxisX.Min = mStartPoint.X
                        ' The OLE X values convert back to DateTime for the new shown range.
                        mDataStart = New C1.Win.C1Chart.C1ChartDataConverter(mStartPoint.X).DateVal
                        mDataEnd = New C1.Win.C1Chart.C1ChartDataConverter(mEndPoint.X).DateVal
                    Else
                        Chart.ChartArea.AxisX.Max = mStartPoint.X
                        Chart.ChartArea.AxisX.Min = mEndPoint.X
                        mDataStart = New C1.Win.C1Chart.C1ChartDataConverter(mEndPoint.X).DateVal
                        mDataEnd = New C1.Win.C1Chart.C1ChartDataConverter(mStartPoint.X).DateVal
                    End If
                    ' Y limits follow the rectangle only for analog pens; digital pens keep their
                    ' stacked limits.
                    If mEndPoint.Y >= mStartPoint.Y Then
                        'Il grafico è normalizzato
                        If rbAnalog.Checked Then

                            Chart.ChartArea.AxisY.Max = mEndPoint.Y
                            Chart.ChartArea.AxisY.Min = mStartPoint.Y
                        End If
                    Else
                        'Il grafico è normalizzato
                        If rbAnalog.Checked Then
                            Chart.ChartArea.AxisY.Max = mStartPoint.Y
                            Chart.ChartArea.AxisY.Min = mEndPoint.Y
                        End If
                    End If
                    ' The pickers are synced to the zoomed range before mZoom grows and the final
                    ' redraw.
                    doUpdateCtl()
                    mZoom += 1
                    ControlPaint.DrawReversibleFrame(New Rectangle(mMousePosition, mRectSize), SystemColors.Control, FrameStyle.Thick)
                    aggiornaGrafico(True)
                Else
                    ControlPaint.DrawReversibleFrame(New Rectangle(mMousePosition, mRectSize), SystemColors.Control, FrameStyle.Thick)
                End If
                mDragging = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' With a file loaded, switching analog/digital clears every pen's Y values and refills the
    ''' combos with the other kind; the histogram and normalization are allowed only for analog.
    ''' </summary>
    Private Sub rbAnalog_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAnalog.CheckedChanged
        If Not String.IsNullOrEmpty(mFile) Then
            For Each p As PenData In mPenData
                If mSeriesList.Count > 0 Then
                    mSeriesList(p.Control.Index).Y.Clear()
                End If
            Next
            riempiCombo(rbAnalog.Checked)
            ' I canali digitali non sono disponibili nella modalità istogramma
            Me.cmbNormalizzazione.Enabled = rbAnalog.Checked
            Me.rbIstogramma.Enabled = rbAnalog.Checked
        End If
    End Sub

#End Region
#Region " Date e ore "
    'All'inizio solo i pannelli superiori a sx sono visibili.

    Private Sub btnOraSx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOraSx.Click
        If mValueLabel IsNot Nothing Then
            ' Moves the cursor 5 seconds back and rebuilds the labels at once.
            mValueLabel.DateTimeValue = mValueLabel.DateTimeValue.AddSeconds(-5)
            markerMoved(sender, e)
        End If
    End Sub

    Private Sub btnOraDx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOraDx.Click
        If mValueLabel IsNot Nothing Then
            mValueLabel.DateTimeValue = mValueLabel.DateTimeValue.AddSeconds(5)
            markerMoved(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Shows the whole file range again.
    ''' </summary>
    Private Sub btnRipristina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRipristina.Click
        mDataStart = mMinDate
        mDataEnd = mMaxDate
        doUpdateCtl()
        aggiornaGrafico(rbLineaCont.Checked)
    End Sub

    Private Sub btnAddPen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddPen.Click
        addPenControl()
        posizionePenne()
    End Sub

    ''' <summary>
    ''' Each value is the number of days of its scale; IstDataFine adds that many days, and the
    ''' histogram step buttons move a whole month for scales above 7 days.
    ''' </summary>
    Private Enum EnumScale
        Giornaliera = 1
        Settimanale = 7
        Mensile = 30
        Trimestrale = 90
        Annuale = 365
    End Enum

    ''' <summary>
    ''' Each scale has its own list of histogram frequencies; the histogram is then recomputed.
    ''' </summary>
    Private Sub cmbScalaTemp_SelectedValueChanged(sender As Object, e As EventArgs)
        Select Case CType(cmbScalaTemp.SelectedValue, EnumScale)
            Case EnumScale.Giornaliera
                SetDataSourceCombo(cmbFrequenza, Config.Tabelle.FrequenzeGiornaliere)
            Case EnumScale.Settimanale
                SetDataSourceCombo(cmbFrequenza, Config.Tabelle.FrequenzeSettimanali)
            Case EnumScale.Mensile
                SetDataSourceCombo(cmbFrequenza, Config.Tabelle.FrequenzeMensili)
            Case EnumScale.Trimestrale
                SetDataSourceCombo(cmbFrequenza, Config.Tabelle.FrequenzeTrimestrali)
            Case EnumScale.Annuale
                SetDataSourceCombo(cmbFrequenza, Config.Tabelle.FrequenzeAnnuali)
        End Select
        istogrammaUpdate()
    End Sub

    Private Sub cmbFrequenza_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbFrequenza.SelectedValueChanged
        istogrammaUpdate()
    End Sub

    Private Sub dtpIstDateStart_ValueChanged(sender As Object, e As EventArgs) Handles dtpIstDateStart.ValueChanged
        istogrammaUpdate()
    End Sub

    Private Sub btnIstIndietro_Click(sender As Object, e As EventArgs) Handles btnIstIndietro.Click
        ' Scales above 7 days step the start back one month, the others by their day count: weekly
        ' steps 7 days.
        If (dtpIstDateStart.Value.AddMonths(-1) >= DateTime.MinValue) AndAlso (dtpIstDateStart.Value.AddDays(CInt(cmbScalaTemp.SelectedValue) * -1) >= DateTime.MinValue) Then
            If (CInt(cmbScalaTemp.SelectedValue) > 7) Then
                SetDateTimePikerValue(dtpIstDateStart, dtpIstDateStart.Value.AddMonths(-1))
            Else
                SetDateTimePikerValue(dtpIstDateStart, dtpIstDateStart.Value.AddDays(CInt(cmbScalaTemp.SelectedValue) * -1))
            End If
        End If
    End Sub

    Private Sub btnIstAvanti_Click(sender As Object, e As EventArgs) Handles btnIstAvanti.Click
        If (dtpIstDateStart.Value.AddMonths(1) <= DateTime.MaxValue) AndAlso (dtpIstDateStart.Value.AddDays(CInt(cmbScalaTemp.SelectedValue)) <= DateTime.MaxValue) Then
            If (CInt(cmbScalaTemp.SelectedValue) > 7) Then
                SetDateTimePikerValue(dtpIstDateStart, dtpIstDateStart.Value.AddMonths(1))
            Else
                SetDateTimePikerValue(dtpIstDateStart, dtpIstDateStart.Value.AddDays(CInt(cmbScalaTemp.SelectedValue)))
            End If
        End If
    End Sub

    ''' <summary>
    ''' End of the histogram range: its start plus the day count of the chosen scale, so a weekly
    ''' scale spans 7 days.
    ''' </summary>
    Private ReadOnly Property IstDataFine() As DateTime
        Get
            Return dtpIstDateStart.Value.AddDays(CInt(cmbScalaTemp.SelectedValue))
        End Get
    End Property
    ''' <summary>
    ''' A new interval recomputes the end from the current start through the start-date handler.
    ''' </summary>
    Private Sub cmbIntervallo_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        dtpDateStart_ValueChanged(sender, e)
    End Sub

    ''' <summary>
    ''' The start takes the picker value and the end is recomputed from the interval through
    ''' nuovaData, then clamped to the file's last date.
    ''' </summary>
    Private Sub dtpTimeStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpTimeStart.ValueChanged
        Dim interval As Integer = cmbIntervallo.SelectedValue
        mDataStart = dtpTimeStart.Value
        Dim nd As DateTime = nuovaData(mDataStart, mDataEnd, interval)
        If nd > mMaxDate Then
            nd = mMaxDate
        End If
        mDataEnd = nd
        doUpdateCtl()
    End Sub

    ''' <summary>
    ''' The end takes the picker value and the start is recomputed backwards from it, clamped to the
    ''' file's first date.
    ''' </summary>
    Private Sub dtpTimeEnd_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpTimeEnd.ValueChanged
        Dim interval As Integer = cmbIntervallo.SelectedValue
        mDataEnd = dtpTimeEnd.Value
        Dim nd As DateTime = nuovaData(mDataEnd, mDataStart, -interval)
        If nd < mMinDate Then
            nd = mMinDate
        End If
        mDataStart = nd
        doUpdateCtl()
    End Sub

    Private Sub dtpDateStart_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateStart.ValueChanged
        Dim interval As Integer = cmbIntervallo.SelectedValue
        mDataStart = dtpDateStart.Value
        Dim nd As DateTime = nuovaData(mDataStart, mDataEnd, interval)
        If nd > mMaxDate Then
            nd = mMaxDate
        End If
        mDataEnd = nd
        doUpdateCtl()
    End Sub

    Private Sub dtpDateEnd_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDateEnd.ValueChanged
        Dim interval As Integer = cmbIntervallo.SelectedValue
        mDataEnd = dtpDateEnd.Value
        Dim nd As DateTime = nuovaData(mDataEnd, mDataStart, -interval)
        If nd < mMinDate Then
            nd = mMinDate
        End If
        mDataStart = nd
        doUpdateCtl()
    End Sub


    ''' <summary>Calcola il nuovo valore della data</summary>
    Private Function nuovaData(ByVal d1 As DateTime, ByVal d2 As DateTime, ByVal i As Integer) As DateTime
        ' Returns d1 moved by i seconds, except for i = 5 or -5, where d2 is kept when it already
        ' lies more than 5 s from d1 in the direction of i. Example: start 10:00, end 12:00; i = 5
        ' keeps 12:00 and i = 3600 gives 11:00.
        If Math.Abs(i) <> 5 Then
            Return d1.AddSeconds(i)
        Else
            If i < 0 Then
                If (d2.Subtract(d1).TotalSeconds < i) Then
                    Return d2
                Else
                    Return d1.AddSeconds(i)
                End If
            Else
                If (d2.Subtract(d1).TotalSeconds > i) Then
                    Return d2
                Else
                    Return d1.AddSeconds(i)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Moves the window forward by half its length (fast button) or a quarter (other button), at
    ''' least 2 s and not past the file's last date: a 1 h window moves 30 or 15 minutes.
    ''' </summary>
    Private Sub btnAvantiVeloce_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAvantiVeloce.Click, btnAvanti.Click
        Dim s As TimeSpan = (dtpDateEnd.Value.Subtract(dtpDateStart.Value))
        Dim secondsDiff As Double = s.TotalSeconds / 2
        Dim interval As Integer = cmbIntervallo.SelectedValue
        If sender Is btnAvanti Then
            secondsDiff /= 2
        End If

        If secondsDiff < 2 Then secondsDiff = 2

        ' Near the end the step shrinks to the time left; at the last date it is 0 and nothing
        ' happens.
        If dtpTimeEnd.Value.AddSeconds(secondsDiff) >= mMaxDate Then
            secondsDiff = (mMaxDate - dtpTimeEnd.Value).TotalSeconds
        End If
        If secondsDiff = 0 Then Exit Sub
        mUpdateCtl = True          'scatta un evento ed evitiamo di ripetere la scrittura di dtpTimeEnd.
        ' The start picker's handler still runs: it sets mDataStart and recomputes mDataEnd from
        ' the interval; only its doUpdateCtl call is stopped by the flag.
        SetDateTimePikerValue(dtpTimeStart, dtpTimeStart.Value.AddSeconds(secondsDiff))

        ' Modifica Selezione ore e data (aggiunta/modificata in data 24/11/2009)----------
        If interval = 5 Then ' Un Giorno è la selezione massima
            ' For this interval value the end picker moves by the same step, and its handler
            ' recomputes the start from the end.
            SetDateTimePikerValue(dtpTimeEnd, dtpTimeEnd.Value.AddSeconds(secondsDiff))
        End If
        '-----------------------------------------------------------------------------
        mUpdateCtl = False
        doUpdateCtl()
    End Sub

    ''' <summary>
    ''' Mirror of the forward buttons: moves back by half or a quarter of the window, at least 2 s
    ''' and not before the file's first date.
    ''' </summary>
    Private Sub btnIndietro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndietro.Click, btnIndietroVeloce.Click
        Dim s As TimeSpan = (dtpDateEnd.Value.Subtract(dtpDateStart.Value))
        Dim secondsDiff As Double = s.TotalSeconds / 2
        Dim interval As Integer = cmbIntervallo.SelectedValue
        If sender Is btnIndietro Then
            secondsDiff /= 2
        End If

        If secondsDiff < 2 Then secondsDiff = 2

        If dtpTimeStart.Value.AddSeconds(-secondsDiff) <= mMinDate Then
            secondsDiff = (dtpTimeStart.Value - mMinDate).TotalSeconds
        End If
        If secondsDiff = 0 Then Exit Sub
        mUpdateCtl = True          'scatta un evento ed evitiamo di ripetere la scrittura di dtpTimeEnd.
        SetDateTimePikerValue(dtpTimeStart, dtpTimeStart.Value.AddSeconds(-secondsDiff))

        ' Modifica Selezione ore e data (aggiunta/modificata in data 24/11/2009)----------
        If interval = 5 Then ' Un Giorno è la selezione massima
            SetDateTimePikerValue(dtpTimeEnd, dtpTimeEnd.Value.AddSeconds(-secondsDiff))
        End If
        '-----------------------------------------------------------------------------
        mUpdateCtl = False
        doUpdateCtl()
    End Sub

    ''' <summary>
    ''' Writes mDataStart and mDataEnd into all five pickers, resets the interval combo when the
    ''' range no longer matches it, then redraws through timeSelectUpdate. While it runs, mUpdateCtl
    ''' makes nested calls from the picker handlers return at once.
    ''' </summary>
    Private Sub doUpdateCtl()
        If mUpdateCtl Then Exit Sub
        mUpdateCtl = True
        SetDateTimePikerValue(dtpIstDateStart, mDataStart)
        SetDateTimePikerValue(dtpDateStart, mDataStart)
        SetDateTimePikerValue(dtpTimeStart, mDataStart)
        SetDateTimePikerValue(dtpDateEnd, mDataEnd)
        SetDateTimePikerValue(dtpTimeEnd, mDataEnd)

        Dim interval As Integer = cmbIntervallo.SelectedValue

        ' Example: interval 3600 with a 2-hour range resets the combo to its first entry.
        If (mDataEnd - mDataStart).TotalSeconds <> interval Then
            If cmbIntervallo.Items.Count > 0 Then
                cmbIntervallo.SelectedIndex = 0
            End If
        End If

        mUpdateCtl = False
        timeSelectUpdate()

    End Sub

    ''' <summary>
    ''' Enables the selection panels, bounds every picker to the file range and puts start pickers
    ''' at the minimum and end pickers at the maximum; bounds are set before each value so the value
    ''' lies inside them. doUpdateCtl then syncs and may redraw.
    ''' </summary>
    Private Sub setMinMaxDate(ByVal dateMin As DateTime, ByVal dateMax As DateTime)
        mUpdateCtl = True
        pnlTimeSelect.Enabled = True
        pnlIstogramma.Enabled = True
        SetDateTimePikerMinMax(dtpDateStart, dateMin, dateMax)
        dtpDateStart.Value = dateMin
        SetDateTimePikerMinMax(dtpTimeStart, dateMin, dateMax)
        dtpTimeStart.Value = dateMin
        SetDateTimePikerMinMax(dtpDateEnd, dateMin, dateMax)
        dtpDateEnd.Value = dateMax
        SetDateTimePikerMinMax(dtpTimeEnd, dateMin, dateMax)
        dtpTimeEnd.Value = dateMax
        SetDateTimePikerMinMax(Me.dtpIstDateStart, dateMin, dateMax)
        dtpIstDateStart.Value = dateMin
        mUpdateCtl = False
        doUpdateCtl()
    End Sub

    ''' <summary>
    ''' Widens the picker bounds after new data. With aggiornaDataFinale, interval 5 moves only the
    ''' end, while any other interval slides the whole window and keeps its length: 10:00-11:00 with
    ''' a new maximum of 11:20 becomes 10:20-11:20.
    ''' </summary>
    Private Sub setMaxDate(ByVal dateMin As DateTime, ByVal dateMax As DateTime, ByVal aggiornaDataFinale As Boolean)
        mUpdateCtl = True
        SetDateTimePikerMinMax(dtpDateStart, dateMin, dateMax)
        SetDateTimePikerMinMax(dtpTimeStart, dateMin, dateMax)
        SetDateTimePikerMinMax(dtpDateEnd, dateMin, dateMax)
        SetDateTimePikerMinMax(dtpTimeEnd, dateMin, dateMax)
        SetDateTimePikerMinMax(Me.dtpIstDateStart, dateMin, dateMax)
        If aggiornaDataFinale Then
            Dim interval As Integer = cmbIntervallo.SelectedValue
            If interval = 5 Then
                mDataEnd = dateMax
            Else
                Dim dif As TimeSpan = mDataEnd - mDataStart
                mDataEnd = dateMax
                mDataStart = mDataEnd - dif
            End If
        End If
        mUpdateCtl = False
        doUpdateCtl()
    End Sub

#End Region

    ''' <summary>
    ''' The trend name becomes the parent's text, such as a hosting form's caption.
    ''' </summary>
    Private Sub txtNome_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNome.TextChanged
        Parent.Text = txtNome.Text
    End Sub

    ''' <summary>
    ''' Writes the cached rows for the checked pens to a new numbered CSV with _1_ in its name; the
    ''' values come straight from mDati, so the file holds what the last fillDati loaded.
    ''' </summary>
    Private Sub btnEsporta1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsporta1.Click
        'contiene il file di output
        Dim sb As New StringBuilder
        sb.Append(mDati.Columns(0).ToString)
        Dim ctr As Integer
        Dim p As List(Of String) = New List(Of String)
        For ctr = 0 To mPenData.Count - 1
            If mPenData(ctr).Control.Checked Then
                'nome della colonna nel datatable.
                Dim current As String = mPenData(ctr).Control.Canale.Replace(" "c, "_"c)
                sb.Append(";" + current)
                p.Add(current)
            End If
        Next
        sb.Append(vbCrLf)
        Dim idxRow As Integer
        For idxRow = 0 To mDati.Rows.Count - 1
            sb.Append(mDati.Rows(idxRow)(0).ToString)
            For ctr = 0 To p.Count - 1
                'legge direttamente le colonne.
                sb.Append(";" + mDati.Rows(idxRow)(p(ctr)).ToString)
            Next
            sb.Append(vbCrLf)
        Next
        Dim path As String = System.IO.Path.GetDirectoryName(Me.File)
        Dim rootFile As String = path & "\" & System.IO.Path.GetFileNameWithoutExtension(Me.File) & "_1_"
        Dim i As Integer = 1
        Dim tryFile As String
        ' The first free number is taken: if the _1_1 file exists, _1_2 is written.
        While True
            tryFile = rootFile & i & ".csv"
            If Not IO.File.Exists(tryFile) Then
                rootFile = tryFile
                Exit While
            End If
            i += 1
        End While
        ' Alla fine crea il file di esportazione
        Dim sw As New StreamWriter(rootFile)
        sw.Write(sb.ToString)
        sw.Close()
        modMain.Logger.WriteInfo(TestiLoc.CSVGenerato.FormatWith(rootFile))
        MsgBox(TestiLoc.CSVGenerato.FormatWith(rootFile), MsgBoxStyle.Information)
    End Sub

    Private WithEvents mFrmEsporta As frmEsporta
    ''' <summary>
    ''' Only one export window is open at a time; a second click brings the existing one to the
    ''' front.
    ''' </summary>
    Private Sub btnEsporta2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEsporta2.Click
        If mFrmEsporta Is Nothing Then
            mFrmEsporta = New frmEsporta(Me)
            mFrmEsporta.Show(Me)
        Else
            mFrmEsporta.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Forgetting the closed window lets the next click create a new one.
    ''' </summary>
    Private Sub mFrmEsporta_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles mFrmEsporta.Closed
        mFrmEsporta = Nothing
    End Sub

    ''' <summary>
    ''' Refreshes the file bounds, then writes to a new numbered CSV with _2_ in its name either
    ''' every row strictly inside the given range or, with media, one line holding the latest row
    ''' time and the per-column averages.
    ''' </summary>
    Public Sub Esporta2(ByVal dataIniziale As DateTime, ByVal dataFinale As DateTime, ByVal esportaTutto As Boolean, ByVal media As Boolean)
        ' True carries the shown range to any new end before the export reads the cache.
        AggiornaDati(True)
        ' The field mDati holds the pens' columns only: every channel of the view is read anew.
        Dim mDati As DataTable = If(esportaTutto, getDati(dataIniziale, dataFinale, mCurrentChannels.Select(Function(c) c.Name).ToList), Me.mDati)
        ' The header is column 0's name, then the exported column names, separated by semicolons.
        Dim sb As New StringBuilder
        sb.Append(mDati.Columns(0).ToString)
        Dim ctr As Integer
        Dim p As List(Of String) = New List(Of String)
        If esportaTutto Then
            For ctr = 0 To mCurrentChannels.Count - 1
                Dim current As String = mCurrentChannels(ctr).Name
                sb.Append(";" + current)
                p.Add(current)
            Next
        Else
            For ctr = 0 To mPenData.Count - 1
                If mPenData(ctr).Control.Checked Then
                    'nome della colonna nel datatable.
                    Dim current As String = mPenData(ctr).Control.Canale.Replace(" "c, "_"c)
                    sb.Append(";" + current)
                    p.Add(current)
                End If
            Next
        End If
        sb.Append(vbCrLf)
        Dim idxRow As Integer
        Dim time As DateTime
        If media Then
            Dim campValueArr(p.Count - 1) As Double
            Dim numCampArr(p.Count - 1) As Integer
            Dim numCamp As Integer = 0
            Dim oraCorretta As DateTime = New DateTime
            For idxRow = 0 To mDati.Rows.Count - 1
                time = DirectCast(mDati.Rows(idxRow)(0), DateTime)
                ' Both bounds are exclusive: rows exactly at dataIniziale or dataFinale are left
                ' out.
                If time > dataIniziale AndAlso time < dataFinale Then
                    ' The averaged line is stamped with the latest row time inside the range.
                    If oraCorretta < time Then
                        oraCorretta = time
                    End If
                    numCamp += 1
                    For ctr = 0 To p.Count - 1
                        'i valori nulli non entrano nella media
                        If Not mDati.Rows(idxRow)(p(ctr)) Is DBNull.Value Then
                            campValueArr(ctr) += CDbl(mDati.Rows(idxRow)(p(ctr)))
                            numCampArr(ctr) += 1
                        End If
                    Next
                End If
            Next
            If numCamp > 0 Then
                For ctr = 0 To p.Count - 1
                    ' A column holding only nulls stays 0, as every column does with no rows.
                    If numCampArr(ctr) > 0 Then
                        campValueArr(ctr) = campValueArr(ctr) / numCampArr(ctr)
                    End If
                Next
            Else
                ' No row in range: the line carries the start time and a 0 for every column.
                oraCorretta = dataIniziale
            End If
            sb.Append(oraCorretta.ToString)
            For ctr = 0 To p.Count - 1
                sb.Append(";" + campValueArr(ctr).ToString())
            Next
            sb.Append(vbCrLf)
        Else
            For idxRow = 0 To mDati.Rows.Count - 1
                time = DirectCast(mDati.Rows(idxRow)(0), DateTime)
                If time > dataIniziale AndAlso time < dataFinale Then
                    sb.Append(time.ToString)
                    For ctr = 0 To p.Count - 1
                        sb.Append(";" + mDati.Rows(idxRow)(p(ctr)).ToString)
                    Next
                    sb.Append(vbCrLf)
                End If
            Next
        End If
        Dim path As String = System.IO.Path.GetDirectoryName(Me.File)
        Dim rootFile As String = path & "\" & System.IO.Path.GetFileNameWithoutExtension(Me.File) & "_2_"
        Dim i As Integer = 1
        Dim tryFile As String
        While True
            tryFile = rootFile & i & ".csv"
            If Not IO.File.Exists(tryFile) Then
                rootFile = tryFile
                Exit While
            End If
            i += 1
        End While
        ' Alla fine crea il file di esportazione
        Dim sw As New StreamWriter(rootFile)
        sw.Write(sb.ToString)
        sw.Close()
        modMain.Logger.WriteInfo(TestiLoc.CSVGenerato.FormatWith(rootFile))
        MessageBox.Show(TestiLoc.CSVGenerato.FormatWith(rootFile), "Z-NET4 Trend Viewer", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Checks or unchecks every pen. mVisibleCheckAll makes setChkVisible return while the pens
    ''' change, and one final call then settles the box.
    ''' </summary>
    Private Sub chkVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVisible.CheckedChanged
        Dim ischecked As Boolean = chkVisible.Checked
        mVisibleCheckAll = True
        Dim p As ctlPenna
        For Each p In pnlPenne.Controls
            p.Checked = ischecked
        Next
        mVisibleCheckAll = False
        setChkVisible()
    End Sub
End Class
