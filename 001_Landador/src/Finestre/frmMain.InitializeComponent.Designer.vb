Namespace Finestre
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.pnlSX = New System.Windows.Forms.Panel()
        Me.TV = New System.Windows.Forms.TreeView()
        Me.cmsTV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmTaglia = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmCopia = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmIncolla = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.cmConnessione = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmDispositivo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MyImageList1 = New Landador.Controlli.IconImageList()
        Me.msFileNuovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileApri = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileSalva = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileSalvaConNome = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileEsci = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEditTaglia = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEditCopia = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEditIncolla = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEditElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEditProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAddConnessione = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAddDispositivo = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumentiOpzioni = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumentiItaliano = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumentiInglese = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAiutoGuida = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAiutoAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ts = New System.Windows.Forms.ToolStrip()
        Me.tsNuovo = New System.Windows.Forms.ToolStripButton()
        Me.tsApri = New System.Windows.Forms.ToolStripButton()
        Me.tsSalva = New System.Windows.Forms.ToolStripButton()
        Me.tsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsConnessione = New System.Windows.Forms.ToolStripButton()
        Me.tsDispositivo = New System.Windows.Forms.ToolStripButton()
        Me.tsSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsElimina = New System.Windows.Forms.ToolStripButton()
        Me.tsProperty = New System.Windows.Forms.ToolStripButton()
        Me.tsSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsStart = New System.Windows.Forms.ToolStripButton()
        Me.tsStop = New System.Windows.Forms.ToolStripButton()
        Me.tsSep4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsEsci = New System.Windows.Forms.ToolStripButton()
        Me.tsHelp = New System.Windows.Forms.ToolStripButton()
        Me.TabControl = New Landador.Controlli.TabControlEx()
        Me.tpConnessioni = New System.Windows.Forms.TabPage()
        Me.grdConnessioni = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.bsConnessione = New System.Windows.Forms.BindingSource(Me.components)
        Me.tpDispositivi = New System.Windows.Forms.TabPage()
        Me.grdDisp = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tpVariabili = New System.Windows.Forms.TabPage()
        Me.grdVariabili = New C1.Win.C1FlexGrid.C1FlexGrid()
        Me.tpLog = New System.Windows.Forms.TabPage()
        Me.ctlLogger = New Landador.WelroFen.LoggerControl()
        Me.cmNI = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmNiVisualizza = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmNiNascondi = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmNiSep = New System.Windows.Forms.ToolStripSeparator()
        Me.cmNiEsci = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStrip = New System.Windows.Forms.MenuStrip()
        Me.msFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.msFileProgettiRecenti = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.msEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEditSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.msAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAddDispositiviWiz = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumenti = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumentiOpzioniOPC = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumentiOpzioniDebug = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumentiSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.msStrumentiAvvio = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumentiUltimoProgetto = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumentiExitWithNoClient = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumentiRidotto = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumentiTopMost = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStrumentiSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.msStrumentiSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.msStrumentiSimulation = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.msStop = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAiuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAiutoSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.msAiutoRegistrazione = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.lblWriteErrors = New System.Windows.Forms.Label()
        Me.lblWriteErrorsLbl = New System.Windows.Forms.Label()
        Me.lblWriteRequests = New System.Windows.Forms.Label()
        Me.lblWriteRequestsLbl = New System.Windows.Forms.Label()
        Me.lblReadErrors = New System.Windows.Forms.Label()
        Me.lblReadErrorsLbl = New System.Windows.Forms.Label()
        Me.lblReadRequests = New System.Windows.Forms.Label()
        Me.lblReadRequestsLbl = New System.Windows.Forms.Label()
        Me.ss = New System.Windows.Forms.StatusStrip()
        Me.slVer = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slSimulation = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slData = New System.Windows.Forms.ToolStripStatusLabel()
        Me.slOra = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Splitter = New System.Windows.Forms.Splitter()
        Me.Timer1Secondo = New System.Windows.Forms.Timer(Me.components)
        Me.NI = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.CultureManager1 = New Landador.Utils.CultureManager(Me.components)
        Me.tmrUpdateVar = New System.Windows.Forms.Timer(Me.components)
        Me.bsDispositivo = New System.Windows.Forms.BindingSource(Me.components)
        Me.bsVariabile = New System.Windows.Forms.BindingSource(Me.components)
        Me.pnlSX.SuspendLayout()
        Me.cmsTV.SuspendLayout()
        Me.ts.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.tpConnessioni.SuspendLayout()
        CType(Me.grdConnessioni, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsConnessione, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpDispositivi.SuspendLayout()
        CType(Me.grdDisp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpVariabili.SuspendLayout()
        CType(Me.grdVariabili, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpLog.SuspendLayout()
        Me.cmNI.SuspendLayout()
        Me.mnuStrip.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.ss.SuspendLayout()
        CType(Me.bsDispositivo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsVariabile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlSX
        '
        Me.pnlSX.Controls.Add(Me.TV)
        Me.pnlSX.Controls.Add(Me.pnlInfo)
        resources.ApplyResources(Me.pnlSX, "pnlSX")
        Me.pnlSX.Name = "pnlSX"
        '
        'TV
        '
        Me.TV.AllowDrop = True
        resources.ApplyResources(Me.TV, "TV")
        Me.TV.ContextMenuStrip = Me.cmsTV
        Me.TV.FullRowSelect = True
        Me.TV.HideSelection = False
        Me.MyImageList1.SetImageList(Me.TV, CType(resources.GetObject("TV.ImageList"), Boolean))
        Me.TV.ImageList = Me.MyImageList1.ImageList
        Me.TV.ItemHeight = 16
        Me.TV.Name = "TV"
        '
        'cmsTV
        '
        Me.cmsTV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmTaglia, Me.cmCopia, Me.cmIncolla, Me.cmElimina, Me.cmSep1, Me.cmProprietà, Me.cmSep2, Me.cmConnessione, Me.cmDispositivo})
        Me.cmsTV.Name = "cmsTV"
        resources.ApplyResources(Me.cmsTV, "cmsTV")
        '
        'cmTaglia
        '
        Me.cmTaglia.Name = "cmTaglia"
        resources.ApplyResources(Me.cmTaglia, "cmTaglia")
        '
        'cmCopia
        '
        Me.cmCopia.Name = "cmCopia"
        resources.ApplyResources(Me.cmCopia, "cmCopia")
        '
        'cmIncolla
        '
        Me.cmIncolla.Name = "cmIncolla"
        resources.ApplyResources(Me.cmIncolla, "cmIncolla")
        '
        'cmElimina
        '
        Me.cmElimina.Name = "cmElimina"
        resources.ApplyResources(Me.cmElimina, "cmElimina")
        '
        'cmSep1
        '
        Me.cmSep1.Name = "cmSep1"
        resources.ApplyResources(Me.cmSep1, "cmSep1")
        '
        'cmProprietà
        '
        Me.cmProprietà.Name = "cmProprietà"
        resources.ApplyResources(Me.cmProprietà, "cmProprietà")
        '
        'cmSep2
        '
        Me.cmSep2.Name = "cmSep2"
        resources.ApplyResources(Me.cmSep2, "cmSep2")
        '
        'cmConnessione
        '
        Me.cmConnessione.Name = "cmConnessione"
        resources.ApplyResources(Me.cmConnessione, "cmConnessione")
        '
        'cmDispositivo
        '
        Me.cmDispositivo.Name = "cmDispositivo"
        resources.ApplyResources(Me.cmDispositivo, "cmDispositivo")
        '
        'MyImageList1
        '
        'msFileNuovo
        '
        resources.ApplyResources(Me.msFileNuovo, "msFileNuovo")
        Me.MyImageList1.SetImageKeyTSI(Me.msFileNuovo, resources.GetString("msFileNuovo.ImageKeyTSI"))
        Me.msFileNuovo.Name = "msFileNuovo"
        '
        'msFileApri
        '
        resources.ApplyResources(Me.msFileApri, "msFileApri")
        Me.MyImageList1.SetImageKeyTSI(Me.msFileApri, resources.GetString("msFileApri.ImageKeyTSI"))
        Me.msFileApri.Name = "msFileApri"
        '
        'msFileSalva
        '
        resources.ApplyResources(Me.msFileSalva, "msFileSalva")
        Me.MyImageList1.SetImageKeyTSI(Me.msFileSalva, resources.GetString("msFileSalva.ImageKeyTSI"))
        Me.msFileSalva.Name = "msFileSalva"
        '
        'msFileSalvaConNome
        '
        resources.ApplyResources(Me.msFileSalvaConNome, "msFileSalvaConNome")
        Me.MyImageList1.SetImageKeyTSI(Me.msFileSalvaConNome, resources.GetString("msFileSalvaConNome.ImageKeyTSI"))
        Me.msFileSalvaConNome.Name = "msFileSalvaConNome"
        '
        'msFileEsci
        '
        resources.ApplyResources(Me.msFileEsci, "msFileEsci")
        Me.MyImageList1.SetImageKeyTSI(Me.msFileEsci, resources.GetString("msFileEsci.ImageKeyTSI"))
        Me.msFileEsci.Name = "msFileEsci"
        '
        'msEditTaglia
        '
        resources.ApplyResources(Me.msEditTaglia, "msEditTaglia")
        Me.MyImageList1.SetImageKeyTSI(Me.msEditTaglia, resources.GetString("msEditTaglia.ImageKeyTSI"))
        Me.msEditTaglia.Name = "msEditTaglia"
        '
        'msEditCopia
        '
        resources.ApplyResources(Me.msEditCopia, "msEditCopia")
        Me.MyImageList1.SetImageKeyTSI(Me.msEditCopia, resources.GetString("msEditCopia.ImageKeyTSI"))
        Me.msEditCopia.Name = "msEditCopia"
        '
        'msEditIncolla
        '
        resources.ApplyResources(Me.msEditIncolla, "msEditIncolla")
        Me.MyImageList1.SetImageKeyTSI(Me.msEditIncolla, resources.GetString("msEditIncolla.ImageKeyTSI"))
        Me.msEditIncolla.Name = "msEditIncolla"
        '
        'msEditElimina
        '
        resources.ApplyResources(Me.msEditElimina, "msEditElimina")
        Me.MyImageList1.SetImageKeyTSI(Me.msEditElimina, resources.GetString("msEditElimina.ImageKeyTSI"))
        Me.msEditElimina.Name = "msEditElimina"
        '
        'msEditProprietà
        '
        resources.ApplyResources(Me.msEditProprietà, "msEditProprietà")
        Me.MyImageList1.SetImageKeyTSI(Me.msEditProprietà, resources.GetString("msEditProprietà.ImageKeyTSI"))
        Me.msEditProprietà.Name = "msEditProprietà"
        '
        'msAddConnessione
        '
        resources.ApplyResources(Me.msAddConnessione, "msAddConnessione")
        Me.MyImageList1.SetImageKeyTSI(Me.msAddConnessione, resources.GetString("msAddConnessione.ImageKeyTSI"))
        Me.msAddConnessione.Name = "msAddConnessione"
        '
        'msAddDispositivo
        '
        resources.ApplyResources(Me.msAddDispositivo, "msAddDispositivo")
        Me.MyImageList1.SetImageKeyTSI(Me.msAddDispositivo, resources.GetString("msAddDispositivo.ImageKeyTSI"))
        Me.msAddDispositivo.Name = "msAddDispositivo"
        '
        'msStrumentiOpzioni
        '
        resources.ApplyResources(Me.msStrumentiOpzioni, "msStrumentiOpzioni")
        Me.MyImageList1.SetImageKeyTSI(Me.msStrumentiOpzioni, resources.GetString("msStrumentiOpzioni.ImageKeyTSI"))
        Me.msStrumentiOpzioni.Name = "msStrumentiOpzioni"
        '
        'msStrumentiItaliano
        '
        resources.ApplyResources(Me.msStrumentiItaliano, "msStrumentiItaliano")
        Me.MyImageList1.SetImageKeyTSI(Me.msStrumentiItaliano, resources.GetString("msStrumentiItaliano.ImageKeyTSI"))
        Me.msStrumentiItaliano.Name = "msStrumentiItaliano"
        '
        'msStrumentiInglese
        '
        resources.ApplyResources(Me.msStrumentiInglese, "msStrumentiInglese")
        Me.MyImageList1.SetImageKeyTSI(Me.msStrumentiInglese, resources.GetString("msStrumentiInglese.ImageKeyTSI"))
        Me.msStrumentiInglese.Name = "msStrumentiInglese"
        '
        'msAiutoGuida
        '
        resources.ApplyResources(Me.msAiutoGuida, "msAiutoGuida")
        Me.MyImageList1.SetImageKeyTSI(Me.msAiutoGuida, resources.GetString("msAiutoGuida.ImageKeyTSI"))
        Me.msAiutoGuida.Name = "msAiutoGuida"
        '
        'msAiutoAbout
        '
        resources.ApplyResources(Me.msAiutoAbout, "msAiutoAbout")
        Me.MyImageList1.SetImageKeyTSI(Me.msAiutoAbout, resources.GetString("msAiutoAbout.ImageKeyTSI"))
        Me.msAiutoAbout.Name = "msAiutoAbout"
        '
        'ts
        '
        Me.ts.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MyImageList1.SetImageList(Me.ts, CType(resources.GetObject("ts.ImageList"), Boolean))
        Me.ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsNuovo, Me.tsApri, Me.tsSalva, Me.tsSep1, Me.tsConnessione, Me.tsDispositivo, Me.tsSep2, Me.tsElimina, Me.tsProperty, Me.tsSep3, Me.tsStart, Me.tsStop, Me.tsSep4, Me.tsEsci, Me.tsHelp})
        resources.ApplyResources(Me.ts, "ts")
        Me.ts.Name = "ts"
        '
        'tsNuovo
        '
        Me.tsNuovo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsNuovo, "tsNuovo")
        Me.MyImageList1.SetImageKeyTSI(Me.tsNuovo, resources.GetString("tsNuovo.ImageKeyTSI"))
        Me.tsNuovo.Name = "tsNuovo"
        '
        'tsApri
        '
        Me.tsApri.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsApri, "tsApri")
        Me.MyImageList1.SetImageKeyTSI(Me.tsApri, resources.GetString("tsApri.ImageKeyTSI"))
        Me.tsApri.Name = "tsApri"
        '
        'tsSalva
        '
        Me.tsSalva.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsSalva, "tsSalva")
        Me.MyImageList1.SetImageKeyTSI(Me.tsSalva, resources.GetString("tsSalva.ImageKeyTSI"))
        Me.tsSalva.Name = "tsSalva"
        '
        'tsSep1
        '
        Me.tsSep1.Name = "tsSep1"
        resources.ApplyResources(Me.tsSep1, "tsSep1")
        '
        'tsConnessione
        '
        Me.tsConnessione.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsConnessione, "tsConnessione")
        Me.MyImageList1.SetImageKeyTSI(Me.tsConnessione, resources.GetString("tsConnessione.ImageKeyTSI"))
        Me.tsConnessione.Name = "tsConnessione"
        '
        'tsDispositivo
        '
        Me.tsDispositivo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsDispositivo, "tsDispositivo")
        Me.MyImageList1.SetImageKeyTSI(Me.tsDispositivo, resources.GetString("tsDispositivo.ImageKeyTSI"))
        Me.tsDispositivo.Name = "tsDispositivo"
        '
        'tsSep2
        '
        Me.tsSep2.Name = "tsSep2"
        resources.ApplyResources(Me.tsSep2, "tsSep2")
        '
        'tsElimina
        '
        Me.tsElimina.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsElimina, "tsElimina")
        Me.MyImageList1.SetImageKeyTSI(Me.tsElimina, resources.GetString("tsElimina.ImageKeyTSI"))
        Me.tsElimina.Name = "tsElimina"
        '
        'tsProperty
        '
        Me.tsProperty.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsProperty, "tsProperty")
        Me.MyImageList1.SetImageKeyTSI(Me.tsProperty, resources.GetString("tsProperty.ImageKeyTSI"))
        Me.tsProperty.Name = "tsProperty"
        '
        'tsSep3
        '
        Me.tsSep3.Name = "tsSep3"
        resources.ApplyResources(Me.tsSep3, "tsSep3")
        '
        'tsStart
        '
        Me.tsStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsStart, "tsStart")
        Me.MyImageList1.SetImageKeyTSI(Me.tsStart, resources.GetString("tsStart.ImageKeyTSI"))
        Me.tsStart.Name = "tsStart"
        '
        'tsStop
        '
        Me.tsStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsStop, "tsStop")
        Me.MyImageList1.SetImageKeyTSI(Me.tsStop, resources.GetString("tsStop.ImageKeyTSI"))
        Me.tsStop.Name = "tsStop"
        '
        'tsSep4
        '
        Me.tsSep4.Name = "tsSep4"
        resources.ApplyResources(Me.tsSep4, "tsSep4")
        '
        'tsEsci
        '
        Me.tsEsci.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsEsci, "tsEsci")
        Me.MyImageList1.SetImageKeyTSI(Me.tsEsci, resources.GetString("tsEsci.ImageKeyTSI"))
        Me.tsEsci.Name = "tsEsci"
        '
        'tsHelp
        '
        Me.tsHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsHelp, "tsHelp")
        Me.MyImageList1.SetImageKeyTSI(Me.tsHelp, resources.GetString("tsHelp.ImageKeyTSI"))
        Me.tsHelp.Name = "tsHelp"
        '
        'TabControl
        '
        Me.TabControl.Bevel = True
        Me.TabControl.Controls.Add(Me.tpConnessioni)
        Me.TabControl.Controls.Add(Me.tpDispositivi)
        Me.TabControl.Controls.Add(Me.tpVariabili)
        Me.TabControl.Controls.Add(Me.tpLog)
        resources.ApplyResources(Me.TabControl, "TabControl")
        Me.TabControl.ImageList = Me.MyImageList1.ImageList
        Me.MyImageList1.SetImageList(Me.TabControl, CType(resources.GetObject("TabControl.ImageList"), Boolean))
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl.TabColorDarker = True
        Me.TabControl.UseBackColorBehindTabs = True
        '
        'tpConnessioni
        '
        Me.tpConnessioni.Controls.Add(Me.grdConnessioni)
        resources.ApplyResources(Me.tpConnessioni, "tpConnessioni")
        Me.tpConnessioni.Name = "tpConnessioni"
        '
        'grdConnessioni
        '
        Me.grdConnessioni.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdConnessioni.AllowEditing = False
        Me.grdConnessioni.AutoGenerateColumns = False
        Me.grdConnessioni.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        resources.ApplyResources(Me.grdConnessioni, "grdConnessioni")
        Me.grdConnessioni.ContextMenuStrip = Me.cmsTV
        Me.grdConnessioni.DataSource = Me.bsConnessione
        Me.grdConnessioni.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.grdConnessioni.ExtendLastCol = True
        Me.grdConnessioni.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdConnessioni.Name = "grdConnessioni"
        Me.grdConnessioni.Rows.Count = 1
        Me.grdConnessioni.Rows.DefaultSize = 18
        Me.grdConnessioni.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.RowRange
        Me.grdConnessioni.StyleInfo = resources.GetString("grdConnessioni.StyleInfo")
        Me.grdConnessioni.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'bsConnessione
        '
        '
        'tpDispositivi
        '
        Me.tpDispositivi.BackColor = System.Drawing.SystemColors.Control
        Me.tpDispositivi.Controls.Add(Me.grdDisp)
        resources.ApplyResources(Me.tpDispositivi, "tpDispositivi")
        Me.tpDispositivi.Name = "tpDispositivi"
        '
        'grdDisp
        '
        Me.grdDisp.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdDisp.AutoGenerateColumns = False
        Me.grdDisp.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        resources.ApplyResources(Me.grdDisp, "grdDisp")
        Me.grdDisp.ContextMenuStrip = Me.cmsTV
        Me.grdDisp.DataSource = Me.bsDispositivo
        Me.grdDisp.DrawMode = C1.Win.C1FlexGrid.DrawModeEnum.OwnerDraw
        Me.grdDisp.ExtendLastCol = True
        Me.grdDisp.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdDisp.Name = "grdDisp"
        Me.grdDisp.Rows.Count = 1
        Me.grdDisp.Rows.DefaultSize = 18
        Me.grdDisp.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.RowRange
        Me.grdDisp.StyleInfo = resources.GetString("grdDisp.StyleInfo")
        Me.grdDisp.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tpVariabili
        '
        Me.tpVariabili.BackColor = System.Drawing.SystemColors.Control
        Me.tpVariabili.Controls.Add(Me.grdVariabili)
        resources.ApplyResources(Me.tpVariabili, "tpVariabili")
        Me.tpVariabili.Name = "tpVariabili"
        '
        'grdVariabili
        '
        Me.grdVariabili.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.grdVariabili.AutoGenerateColumns = False
        Me.grdVariabili.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        resources.ApplyResources(Me.grdVariabili, "grdVariabili")
        Me.grdVariabili.DataSource = Me.bsVariabile
        Me.grdVariabili.ExtendLastCol = True
        Me.grdVariabili.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdVariabili.KeyActionEnter = C1.Win.C1FlexGrid.KeyActionEnum.None
        Me.grdVariabili.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveAcrossOut
        Me.grdVariabili.Name = "grdVariabili"
        Me.grdVariabili.Rows.Count = 1
        Me.grdVariabili.Rows.DefaultSize = 18
        Me.grdVariabili.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.RowRange
        Me.grdVariabili.StyleInfo = resources.GetString("grdVariabili.StyleInfo")
        Me.grdVariabili.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.Office2010Blue
        '
        'tpLog
        '
        Me.tpLog.BackColor = System.Drawing.SystemColors.Control
        Me.tpLog.Controls.Add(Me.ctlLogger)
        resources.ApplyResources(Me.tpLog, "tpLog")
        Me.tpLog.Name = "tpLog"
        '
        'ctlLogger
        '
        resources.ApplyResources(Me.ctlLogger, "ctlLogger")
        Me.ctlLogger.Name = "ctlLogger"
        '
        'cmNI
        '
        Me.MyImageList1.SetImageList(Me.cmNI, CType(resources.GetObject("cmNI.ImageList"), Boolean))
        Me.cmNI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmNiVisualizza, Me.cmNiNascondi, Me.cmNiSep, Me.cmNiEsci})
        Me.cmNI.Name = "cmNI"
        resources.ApplyResources(Me.cmNI, "cmNI")
        '
        'cmNiVisualizza
        '
        Me.cmNiVisualizza.Name = "cmNiVisualizza"
        resources.ApplyResources(Me.cmNiVisualizza, "cmNiVisualizza")
        '
        'cmNiNascondi
        '
        Me.cmNiNascondi.Name = "cmNiNascondi"
        resources.ApplyResources(Me.cmNiNascondi, "cmNiNascondi")
        '
        'cmNiSep
        '
        Me.cmNiSep.Name = "cmNiSep"
        resources.ApplyResources(Me.cmNiSep, "cmNiSep")
        '
        'cmNiEsci
        '
        resources.ApplyResources(Me.cmNiEsci, "cmNiEsci")
        Me.MyImageList1.SetImageKeyTSI(Me.cmNiEsci, resources.GetString("cmNiEsci.ImageKeyTSI"))
        Me.cmNiEsci.Name = "cmNiEsci"
        '
        'mnuStrip
        '
        Me.mnuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msFile, Me.msEdit, Me.msAdd, Me.msStrumenti, Me.msStart, Me.msStop, Me.msAiuto})
        resources.ApplyResources(Me.mnuStrip, "mnuStrip")
        Me.mnuStrip.Name = "mnuStrip"
        '
        'msFile
        '
        Me.msFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msFileNuovo, Me.msFileApri, Me.msFileSalva, Me.msFileSalvaConNome, Me.msFileSep1, Me.msFileProgettiRecenti, Me.msFileSep2, Me.msFileEsci})
        Me.msFile.Name = "msFile"
        resources.ApplyResources(Me.msFile, "msFile")
        '
        'msFileSep1
        '
        Me.msFileSep1.Name = "msFileSep1"
        resources.ApplyResources(Me.msFileSep1, "msFileSep1")
        '
        'msFileProgettiRecenti
        '
        Me.msFileProgettiRecenti.Name = "msFileProgettiRecenti"
        resources.ApplyResources(Me.msFileProgettiRecenti, "msFileProgettiRecenti")
        '
        'msFileSep2
        '
        Me.msFileSep2.Name = "msFileSep2"
        resources.ApplyResources(Me.msFileSep2, "msFileSep2")
        '
        'msEdit
        '
        Me.msEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msEditTaglia, Me.msEditCopia, Me.msEditIncolla, Me.msEditElimina, Me.msEditSep1, Me.msEditProprietà})
        Me.msEdit.Name = "msEdit"
        resources.ApplyResources(Me.msEdit, "msEdit")
        '
        'msEditSep1
        '
        Me.msEditSep1.Name = "msEditSep1"
        resources.ApplyResources(Me.msEditSep1, "msEditSep1")
        '
        'msAdd
        '
        Me.msAdd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msAddConnessione, Me.msAddDispositivo, Me.msAddDispositiviWiz})
        Me.msAdd.Name = "msAdd"
        resources.ApplyResources(Me.msAdd, "msAdd")
        '
        'msAddDispositiviWiz
        '
        Me.msAddDispositiviWiz.Name = "msAddDispositiviWiz"
        resources.ApplyResources(Me.msAddDispositiviWiz, "msAddDispositiviWiz")
        '
        'msStrumenti
        '
        Me.msStrumenti.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msStrumentiOpzioni, Me.msStrumentiOpzioniOPC, Me.msStrumentiOpzioniDebug, Me.msStrumentiSep1, Me.msStrumentiAvvio, Me.msStrumentiUltimoProgetto, Me.msStrumentiExitWithNoClient, Me.msStrumentiRidotto, Me.msStrumentiTopMost, Me.msStrumentiSep2, Me.msStrumentiItaliano, Me.msStrumentiInglese, Me.msStrumentiSep3, Me.msStrumentiSimulation})
        Me.msStrumenti.Name = "msStrumenti"
        resources.ApplyResources(Me.msStrumenti, "msStrumenti")
        '
        'msStrumentiOpzioniOPC
        '
        resources.ApplyResources(Me.msStrumentiOpzioniOPC, "msStrumentiOpzioniOPC")
        Me.MyImageList1.SetImageKeyTSI(Me.msStrumentiOpzioniOPC, resources.GetString("msStrumentiOpzioniOPC.ImageKeyTSI"))
        Me.msStrumentiOpzioniOPC.Name = "msStrumentiOpzioniOPC"
        '
        'msStrumentiOpzioniDebug
        '
        resources.ApplyResources(Me.msStrumentiOpzioniDebug, "msStrumentiOpzioniDebug")
        Me.MyImageList1.SetImageKeyTSI(Me.msStrumentiOpzioniDebug, resources.GetString("msStrumentiOpzioniDebug.ImageKeyTSI"))
        Me.msStrumentiOpzioniDebug.Name = "msStrumentiOpzioniDebug"
        '
        'msStrumentiSep1
        '
        Me.msStrumentiSep1.Name = "msStrumentiSep1"
        resources.ApplyResources(Me.msStrumentiSep1, "msStrumentiSep1")
        '
        'msStrumentiAvvio
        '
        Me.msStrumentiAvvio.Name = "msStrumentiAvvio"
        resources.ApplyResources(Me.msStrumentiAvvio, "msStrumentiAvvio")
        '
        'msStrumentiUltimoProgetto
        '
        Me.msStrumentiUltimoProgetto.Name = "msStrumentiUltimoProgetto"
        resources.ApplyResources(Me.msStrumentiUltimoProgetto, "msStrumentiUltimoProgetto")
        '
        'msStrumentiExitWithNoClient
        '
        Me.msStrumentiExitWithNoClient.Name = "msStrumentiExitWithNoClient"
        resources.ApplyResources(Me.msStrumentiExitWithNoClient, "msStrumentiExitWithNoClient")
        '
        'msStrumentiRidotto
        '
        Me.msStrumentiRidotto.Name = "msStrumentiRidotto"
        resources.ApplyResources(Me.msStrumentiRidotto, "msStrumentiRidotto")
        '
        'msStrumentiTopMost
        '
        resources.ApplyResources(Me.msStrumentiTopMost, "msStrumentiTopMost")
        Me.MyImageList1.SetImageKeyTSI(Me.msStrumentiTopMost, resources.GetString("msStrumentiTopMost.ImageKeyTSI"))
        Me.msStrumentiTopMost.Name = "msStrumentiTopMost"
        '
        'msStrumentiSep2
        '
        Me.msStrumentiSep2.Name = "msStrumentiSep2"
        resources.ApplyResources(Me.msStrumentiSep2, "msStrumentiSep2")
        '
        'msStrumentiSep3
        '
        Me.msStrumentiSep3.Name = "msStrumentiSep3"
        resources.ApplyResources(Me.msStrumentiSep3, "msStrumentiSep3")
        '
        'msStrumentiSimulation
        '
        Me.msStrumentiSimulation.Name = "msStrumentiSimulation"
        resources.ApplyResources(Me.msStrumentiSimulation, "msStrumentiSimulation")
        '
        'msStart
        '
        Me.msStart.Name = "msStart"
        resources.ApplyResources(Me.msStart, "msStart")
        '
        'msStop
        '
        Me.msStop.Name = "msStop"
        resources.ApplyResources(Me.msStop, "msStop")
        '
        'msAiuto
        '
        Me.msAiuto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msAiutoGuida, Me.msAiutoSep1, Me.msAiutoRegistrazione, Me.msAiutoAbout})
        Me.msAiuto.Name = "msAiuto"
        resources.ApplyResources(Me.msAiuto, "msAiuto")
        '
        'msAiutoSep1
        '
        Me.msAiutoSep1.Name = "msAiutoSep1"
        resources.ApplyResources(Me.msAiutoSep1, "msAiutoSep1")
        '
        'msAiutoRegistrazione
        '
        Me.msAiutoRegistrazione.Name = "msAiutoRegistrazione"
        resources.ApplyResources(Me.msAiutoRegistrazione, "msAiutoRegistrazione")
        '
        'pnlInfo
        '
        resources.ApplyResources(Me.pnlInfo, "pnlInfo")
        Me.pnlInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlInfo.Controls.Add(Me.lblWriteErrors)
        Me.pnlInfo.Controls.Add(Me.lblWriteErrorsLbl)
        Me.pnlInfo.Controls.Add(Me.lblWriteRequests)
        Me.pnlInfo.Controls.Add(Me.lblWriteRequestsLbl)
        Me.pnlInfo.Controls.Add(Me.lblReadErrors)
        Me.pnlInfo.Controls.Add(Me.lblReadErrorsLbl)
        Me.pnlInfo.Controls.Add(Me.lblReadRequests)
        Me.pnlInfo.Controls.Add(Me.lblReadRequestsLbl)
        Me.pnlInfo.Name = "pnlInfo"
        '
        'lblWriteErrors
        '
        Me.lblWriteErrors.BackColor = System.Drawing.SystemColors.Window
        Me.lblWriteErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblWriteErrors, "lblWriteErrors")
        Me.lblWriteErrors.Name = "lblWriteErrors"
        '
        'lblWriteErrorsLbl
        '
        resources.ApplyResources(Me.lblWriteErrorsLbl, "lblWriteErrorsLbl")
        Me.lblWriteErrorsLbl.Name = "lblWriteErrorsLbl"
        '
        'lblWriteRequests
        '
        Me.lblWriteRequests.BackColor = System.Drawing.SystemColors.Window
        Me.lblWriteRequests.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblWriteRequests, "lblWriteRequests")
        Me.lblWriteRequests.Name = "lblWriteRequests"
        '
        'lblWriteRequestsLbl
        '
        resources.ApplyResources(Me.lblWriteRequestsLbl, "lblWriteRequestsLbl")
        Me.lblWriteRequestsLbl.Name = "lblWriteRequestsLbl"
        '
        'lblReadErrors
        '
        Me.lblReadErrors.BackColor = System.Drawing.SystemColors.Window
        Me.lblReadErrors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblReadErrors, "lblReadErrors")
        Me.lblReadErrors.Name = "lblReadErrors"
        '
        'lblReadErrorsLbl
        '
        resources.ApplyResources(Me.lblReadErrorsLbl, "lblReadErrorsLbl")
        Me.lblReadErrorsLbl.Name = "lblReadErrorsLbl"
        '
        'lblReadRequests
        '
        Me.lblReadRequests.BackColor = System.Drawing.SystemColors.Window
        Me.lblReadRequests.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblReadRequests, "lblReadRequests")
        Me.lblReadRequests.Name = "lblReadRequests"
        '
        'lblReadRequestsLbl
        '
        resources.ApplyResources(Me.lblReadRequestsLbl, "lblReadRequestsLbl")
        Me.lblReadRequestsLbl.Name = "lblReadRequestsLbl"
        '
        'ss
        '
        Me.ss.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.slVer, Me.slSimulation, Me.slData, Me.slOra})
        resources.ApplyResources(Me.ss, "ss")
        Me.ss.Name = "ss"
        Me.ss.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        '
        'slVer
        '
        resources.ApplyResources(Me.slVer, "slVer")
        Me.slVer.Margin = New System.Windows.Forms.Padding(0, 1, 0, 2)
        Me.slVer.Name = "slVer"
        '
        'slSimulation
        '
        resources.ApplyResources(Me.slSimulation, "slSimulation")
        Me.slSimulation.ForeColor = System.Drawing.Color.Red
        Me.slSimulation.Name = "slSimulation"
        Me.slSimulation.Spring = True
        '
        'slData
        '
        resources.ApplyResources(Me.slData, "slData")
        Me.slData.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slData.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.slData.Margin = New System.Windows.Forms.Padding(0, 1, -2, 2)
        Me.slData.Name = "slData"
        '
        'slOra
        '
        resources.ApplyResources(Me.slOra, "slOra")
        Me.slOra.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.slOra.BorderStyle = System.Windows.Forms.Border3DStyle.Bump
        Me.slOra.Margin = New System.Windows.Forms.Padding(0, 1, 10, 2)
        Me.slOra.Name = "slOra"
        '
        'Splitter
        '
        resources.ApplyResources(Me.Splitter, "Splitter")
        Me.Splitter.Name = "Splitter"
        Me.Splitter.TabStop = False
        '
        'Timer1Secondo
        '
        Me.Timer1Secondo.Enabled = True
        Me.Timer1Secondo.Interval = 1000
        '
        'NI
        '
        Me.NI.ContextMenuStrip = Me.cmNI
        resources.ApplyResources(Me.NI, "NI")
        '
        'CultureManager1
        '
        Me.CultureManager1.ExcludeProperties.Add("ColumnInfo")
        Me.CultureManager1.ManagedControl = Me
        '
        'tmrUpdateVar
        '
        Me.tmrUpdateVar.Enabled = True
        Me.tmrUpdateVar.Interval = 500
        '
        'bsDispositivo
        '
        Me.bsDispositivo.DataSource = GetType(Landador.Driver.Dispositivo)
        '
        'bsVariabile
        '
        Me.bsVariabile.DataSource = GetType(Landador.Driver.Variabile)
        '
        'frmMain
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.Splitter)
        Me.Controls.Add(Me.pnlSX)
        Me.Controls.Add(Me.ss)
        Me.Controls.Add(Me.ts)
        Me.Controls.Add(Me.mnuStrip)
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.pnlSX.ResumeLayout(False)
        Me.cmsTV.ResumeLayout(False)
        Me.ts.ResumeLayout(False)
        Me.ts.PerformLayout()
        Me.TabControl.ResumeLayout(False)
        Me.tpConnessioni.ResumeLayout(False)
        CType(Me.grdConnessioni, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsConnessione, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpDispositivi.ResumeLayout(False)
        CType(Me.grdDisp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpVariabili.ResumeLayout(False)
        CType(Me.grdVariabili, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpLog.ResumeLayout(False)
        Me.tpLog.PerformLayout()
        Me.cmNI.ResumeLayout(False)
        Me.mnuStrip.ResumeLayout(False)
        Me.mnuStrip.PerformLayout()
        Me.pnlInfo.ResumeLayout(False)
        Me.ss.ResumeLayout(False)
        Me.ss.PerformLayout()
        CType(Me.bsDispositivo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsVariabile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
