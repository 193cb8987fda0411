<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmMBSlave
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            For Each tnAree As TreeNode In Me.TV.Nodes
                For Each tnCanale As TreeNode In tnAree.Nodes
                    DirectCast(tnCanale, NodoMemoryArea).Dispose()
                Next
                DirectCast(tnAree, NodoSlave).Dispose()
            Next
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMBSlave))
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
        Me.Splitter = New System.Windows.Forms.Splitter()
        Me.TabControl = New Landador.Controlli.TabControlEx()
        Me.tpModbus = New System.Windows.Forms.TabPage()
        Me.ctlMA = New Landador.ModbusUI.ctlMemoryArea()
        Me.tpVariabili = New System.Windows.Forms.TabPage()
        Me.grdVariabili = New C1.Win.FlexGrid.C1FlexGrid()
        Me.bsVariable = New System.Windows.Forms.BindingSource(Me.components)
        Me.mnuStrip = New System.Windows.Forms.MenuStrip()
        Me.msFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.msFileEsci = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEditTaglia = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEditCopia = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEditIncolla = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEditElimina = New System.Windows.Forms.ToolStripMenuItem()
        Me.msEditSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.msEditProprietà = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAddConnessione = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAddDispositivo = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAddMapping = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAiuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.msAiutoGuida = New System.Windows.Forms.ToolStripMenuItem()
        Me.ts = New System.Windows.Forms.ToolStrip()
        Me.tsConnessione = New System.Windows.Forms.ToolStripButton()
        Me.tsDispositivo = New System.Windows.Forms.ToolStripButton()
        Me.tsMapping = New System.Windows.Forms.ToolStripButton()
        Me.tsSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsTaglia = New System.Windows.Forms.ToolStripButton()
        Me.tsCopia = New System.Windows.Forms.ToolStripButton()
        Me.tsIncolla = New System.Windows.Forms.ToolStripButton()
        Me.tsElimina = New System.Windows.Forms.ToolStripButton()
        Me.tsProperty = New System.Windows.Forms.ToolStripButton()
        Me.tsCmbView = New System.Windows.Forms.ToolStripComboBox()
        Me.btnMapping = New Landador.Controlli.ButtonEx2()
        Me.btnClose = New Landador.Controlli.ButtonEx2()
        Me.btnHelp = New Landador.Controlli.ButtonEx2()
        Me.CultureManager1 = New Landador.Utils.CultureManager(Me.components)
        Me.pnlDown = New System.Windows.Forms.Panel()
        Me.MyImageList1 = New Landador.Controlli.IconImageList()
        Me.pnlSX.SuspendLayout()
        Me.cmsTV.SuspendLayout()
        Me.TabControl.SuspendLayout()
        Me.tpModbus.SuspendLayout()
        Me.tpVariabili.SuspendLayout()
        CType(Me.grdVariabili, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsVariable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuStrip.SuspendLayout()
        Me.ts.SuspendLayout()
        Me.pnlDown.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSX
        '
        Me.pnlSX.Controls.Add(Me.TV)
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
        Me.TV.ItemHeight = 16
        Me.TV.Name = "TV"
        '
        'cmsTV
        '
        Me.MyImageList1.SetImageList(Me.cmsTV, CType(resources.GetObject("cmsTV.ImageList"), Boolean))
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
        'Splitter
        '
        resources.ApplyResources(Me.Splitter, "Splitter")
        Me.Splitter.Name = "Splitter"
        Me.Splitter.TabStop = False
        '
        'TabControl
        '
        Me.TabControl.Bevel = True
        Me.TabControl.Controls.Add(Me.tpModbus)
        Me.TabControl.Controls.Add(Me.tpVariabili)
        resources.ApplyResources(Me.TabControl, "TabControl")
        Me.MyImageList1.SetImageList(Me.TabControl, CType(resources.GetObject("TabControl.ImageList"), Boolean))
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl.TabColorDarker = True
        Me.TabControl.UseBackColorBehindTabs = True
        '
        'tpModbus
        '
        Me.tpModbus.Controls.Add(Me.ctlMA)
        resources.ApplyResources(Me.tpModbus, "tpModbus")
        Me.tpModbus.Name = "tpModbus"
        Me.tpModbus.UseVisualStyleBackColor = True
        '
        'ctlMA
        '
        resources.ApplyResources(Me.ctlMA, "ctlMA")
        Me.ctlMA.GridFormatColumns = True
        Me.ctlMA.Name = "ctlMA"
        Me.ctlMA.View = Landador.ModbusUI.ViewsEnum.Decimal
        '
        'tpVariabili
        '
        Me.tpVariabili.Controls.Add(Me.grdVariabili)
        resources.ApplyResources(Me.tpVariabili, "tpVariabili")
        Me.tpVariabili.Name = "tpVariabili"
        Me.tpVariabili.UseVisualStyleBackColor = True
        '
        'grdVariabili
        '
        Me.grdVariabili.AllowDragging = C1.Win.FlexGrid.AllowDraggingEnum.None
        Me.grdVariabili.AllowEditing = False
        Me.grdVariabili.AutoGenerateColumns = False
        Me.grdVariabili.BorderStyle = C1.Win.FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        resources.ApplyResources(Me.grdVariabili, "grdVariabili")
        Me.grdVariabili.ContextMenuStrip = Me.cmsTV
        Me.grdVariabili.DataSource = Me.bsVariable
        Me.grdVariabili.ExtendLastCol = True
        Me.grdVariabili.FocusRect = C1.Win.FlexGrid.FocusRectEnum.Heavy
        Me.grdVariabili.KeyActionEnter = C1.Win.FlexGrid.KeyActionEnum.None
        Me.grdVariabili.KeyActionTab = C1.Win.FlexGrid.KeyActionEnum.MoveAcrossOut
        Me.grdVariabili.Name = "grdVariabili"
        Me.grdVariabili.Rows.Count = 1
        Me.grdVariabili.Rows.DefaultSize = 18
        Me.grdVariabili.SelectionMode = C1.Win.FlexGrid.SelectionModeEnum.RowRange
        Me.grdVariabili.StyleInfo = resources.GetString("grdVariabili.StyleInfo")
        Me.grdVariabili.VisualStyle = C1.Win.FlexGrid.VisualStyle.Office2010Blue
        '
        'bsVariable
        '
        Me.bsVariable.DataSource = GetType(Landador.Modbus.Variable)
        '
        'mnuStrip
        '
        Me.MyImageList1.SetImageList(Me.mnuStrip, CType(resources.GetObject("mnuStrip.ImageList"), Boolean))
        Me.mnuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msFile, Me.msEdit, Me.msAdd, Me.msAiuto})
        resources.ApplyResources(Me.mnuStrip, "mnuStrip")
        Me.mnuStrip.Name = "mnuStrip"
        '
        'msFile
        '
        Me.msFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msFileEsci})
        Me.msFile.Name = "msFile"
        resources.ApplyResources(Me.msFile, "msFile")
        '
        'msFileEsci
        '
        resources.ApplyResources(Me.msFileEsci, "msFileEsci")
        Me.MyImageList1.SetImageKeyTSI(Me.msFileEsci, resources.GetString("msFileEsci.ImageKeyTSI"))
        Me.msFileEsci.Name = "msFileEsci"
        '
        'msEdit
        '
        Me.msEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msEditTaglia, Me.msEditCopia, Me.msEditIncolla, Me.msEditElimina, Me.msEditSep1, Me.msEditProprietà})
        Me.msEdit.Name = "msEdit"
        resources.ApplyResources(Me.msEdit, "msEdit")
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
        'msEditSep1
        '
        Me.msEditSep1.Name = "msEditSep1"
        resources.ApplyResources(Me.msEditSep1, "msEditSep1")
        '
        'msEditProprietà
        '
        resources.ApplyResources(Me.msEditProprietà, "msEditProprietà")
        Me.MyImageList1.SetImageKeyTSI(Me.msEditProprietà, resources.GetString("msEditProprietà.ImageKeyTSI"))
        Me.msEditProprietà.Name = "msEditProprietà"
        '
        'msAdd
        '
        Me.msAdd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msAddConnessione, Me.msAddDispositivo, Me.msAddMapping})
        Me.msAdd.Name = "msAdd"
        resources.ApplyResources(Me.msAdd, "msAdd")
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
        'msAddMapping
        '
        resources.ApplyResources(Me.msAddMapping, "msAddMapping")
        Me.MyImageList1.SetImageKeyTSI(Me.msAddMapping, resources.GetString("msAddMapping.ImageKeyTSI"))
        Me.msAddMapping.Name = "msAddMapping"
        '
        'msAiuto
        '
        Me.msAiuto.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.msAiutoGuida})
        Me.msAiuto.Name = "msAiuto"
        resources.ApplyResources(Me.msAiuto, "msAiuto")
        '
        'msAiutoGuida
        '
        Me.msAiutoGuida.Name = "msAiutoGuida"
        resources.ApplyResources(Me.msAiutoGuida, "msAiutoGuida")
        '
        'ts
        '
        Me.ts.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MyImageList1.SetImageList(Me.ts, CType(resources.GetObject("ts.ImageList"), Boolean))
        Me.ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsConnessione, Me.tsDispositivo, Me.tsMapping, Me.tsSep2, Me.tsTaglia, Me.tsCopia, Me.tsIncolla, Me.tsElimina, Me.tsProperty, Me.tsCmbView})
        resources.ApplyResources(Me.ts, "ts")
        Me.ts.Name = "ts"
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
        'tsMapping
        '
        Me.tsMapping.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsMapping, "tsMapping")
        Me.MyImageList1.SetImageKeyTSI(Me.tsMapping, resources.GetString("tsMapping.ImageKeyTSI"))
        Me.tsMapping.Name = "tsMapping"
        '
        'tsSep2
        '
        Me.tsSep2.Name = "tsSep2"
        resources.ApplyResources(Me.tsSep2, "tsSep2")
        '
        'tsTaglia
        '
        Me.tsTaglia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsTaglia, "tsTaglia")
        Me.MyImageList1.SetImageKeyTSI(Me.tsTaglia, resources.GetString("tsTaglia.ImageKeyTSI"))
        Me.tsTaglia.Name = "tsTaglia"
        '
        'tsCopia
        '
        Me.tsCopia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsCopia, "tsCopia")
        Me.MyImageList1.SetImageKeyTSI(Me.tsCopia, resources.GetString("tsCopia.ImageKeyTSI"))
        Me.tsCopia.Name = "tsCopia"
        '
        'tsIncolla
        '
        Me.tsIncolla.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.tsIncolla, "tsIncolla")
        Me.MyImageList1.SetImageKeyTSI(Me.tsIncolla, resources.GetString("tsIncolla.ImageKeyTSI"))
        Me.tsIncolla.Name = "tsIncolla"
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
        'tsCmbView
        '
        Me.tsCmbView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.tsCmbView.Name = "tsCmbView"
        resources.ApplyResources(Me.tsCmbView, "tsCmbView")
        '
        'btnMapping
        '
        resources.ApplyResources(Me.btnMapping, "btnMapping")
        Me.MyImageList1.SetImageList(Me.btnMapping, CType(resources.GetObject("btnMapping.ImageList"), Boolean))
        Me.btnMapping.Name = "btnMapping"
        Me.btnMapping.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.MyImageList1.SetImageList(Me.btnClose, CType(resources.GetObject("btnClose.ImageList"), Boolean))
        Me.btnClose.Name = "btnClose"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnHelp
        '
        Me.btnHelp.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.MyImageList1.SetImageList(Me.btnHelp, CType(resources.GetObject("btnHelp.ImageList"), Boolean))
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'CultureManager1
        '
        Me.CultureManager1.ExcludeProperties.Add("ColumnInfo")
        Me.CultureManager1.ManagedControl = Me
        '
        'pnlDown
        '
        Me.pnlDown.Controls.Add(Me.btnMapping)
        Me.pnlDown.Controls.Add(Me.btnHelp)
        Me.pnlDown.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.pnlDown, "pnlDown")
        Me.pnlDown.Name = "pnlDown"
        '
        'frmMBSlave
        '
        Me.AcceptButton = Me.btnClose
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TabControl)
        Me.Controls.Add(Me.Splitter)
        Me.Controls.Add(Me.pnlSX)
        Me.Controls.Add(Me.ts)
        Me.Controls.Add(Me.mnuStrip)
        Me.Controls.Add(Me.pnlDown)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnuStrip
        Me.MinimizeBox = False
        Me.Name = "frmMBSlave"
        Me.ShowInTaskbar = False
        Me.Tag = "MBS\ModbusSlave.htm"
        Me.pnlSX.ResumeLayout(False)
        Me.cmsTV.ResumeLayout(False)
        Me.TabControl.ResumeLayout(False)
        Me.tpModbus.ResumeLayout(False)
        Me.tpVariabili.ResumeLayout(False)
        CType(Me.grdVariabili, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsVariable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuStrip.ResumeLayout(False)
        Me.mnuStrip.PerformLayout()
        Me.ts.ResumeLayout(False)
        Me.ts.PerformLayout()
        Me.pnlDown.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlSX As System.Windows.Forms.Panel
    Friend WithEvents TV As System.Windows.Forms.TreeView
    Friend WithEvents Splitter As System.Windows.Forms.Splitter
    Friend WithEvents TabControl As Landador.Controlli.TabControlEx
    Friend WithEvents tpVariabili As System.Windows.Forms.TabPage
    Friend WithEvents mnuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents msFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msFileEsci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEditTaglia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEditCopia As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEditIncolla As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEditSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents msEditProprietà As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msEditElimina As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAddConnessione As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAddDispositivo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAiuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents msAiutoGuida As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ts As System.Windows.Forms.ToolStrip
    Friend WithEvents tsConnessione As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsDispositivo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsTaglia As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCopia As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsIncolla As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsElimina As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsProperty As System.Windows.Forms.ToolStripButton
    Friend WithEvents grdVariabili As C1.Win.FlexGrid.C1FlexGrid
    Friend WithEvents bsCommand As System.Windows.Forms.BindingSource
    Friend WithEvents tpModbus As System.Windows.Forms.TabPage
    Friend WithEvents CultureManager1 As Landador.Utils.CultureManager
    Friend WithEvents cmsTV As ContextMenuStrip
    Friend WithEvents cmTaglia As ToolStripMenuItem
    Friend WithEvents cmCopia As ToolStripMenuItem
    Friend WithEvents cmIncolla As ToolStripMenuItem
    Friend WithEvents cmElimina As ToolStripMenuItem
    Friend WithEvents cmSep1 As ToolStripSeparator
    Friend WithEvents cmProprietà As ToolStripMenuItem
    Friend WithEvents cmSep2 As ToolStripSeparator
    Friend WithEvents cmConnessione As ToolStripMenuItem
    Friend WithEvents cmDispositivo As ToolStripMenuItem
    Friend WithEvents ctlMA As ctlMemoryArea
    Friend WithEvents tsCmbView As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents bsVariable As BindingSource
    Friend WithEvents msAddMapping As ToolStripMenuItem
    Friend WithEvents tsMapping As ToolStripButton
    Friend WithEvents pnlDown As System.Windows.Forms.Panel
    Friend WithEvents btnHelp As Landador.Controlli.ButtonEx2
    Friend WithEvents btnClose As Landador.Controlli.ButtonEx2
    Friend WithEvents btnMapping As Landador.Controlli.ButtonEx2
    Friend WithEvents MyImageList1 As Landador.Controlli.IconImageList
End Class
