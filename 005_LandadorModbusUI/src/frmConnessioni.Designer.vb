<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnessioni
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents txtNome As Controlli.RegExTextBox2
    Friend WithEvents txtDescrizione As System.Windows.Forms.TextBox
    Friend WithEvents lblDescrizione As System.Windows.Forms.Label
    Friend WithEvents lblTipoConnessione As System.Windows.Forms.Label
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents cmbTipoConnessione As Controlli.ComboBoxEx2
    Friend WithEvents cmbPortaCOM As Controlli.ComboBoxEx2
    Friend WithEvents lblPortaCOM As System.Windows.Forms.Label
    Friend WithEvents lblLocalePort As System.Windows.Forms.Label
    Friend WithEvents txtLocalePort As Controlli.NumericUpDownEx
    Friend WithEvents pnlCOM As System.Windows.Forms.Panel
    Friend WithEvents cmbParità As Controlli.ComboBoxEx2
    Friend WithEvents lblParità As System.Windows.Forms.Label
    Friend WithEvents cmbStopBits As Controlli.ComboBoxEx2
    Friend WithEvents cmbDataBits As Controlli.ComboBoxEx2
    Friend WithEvents lblDataBits As System.Windows.Forms.Label
    Friend WithEvents cmbBaudrate As Controlli.ComboBoxEx2
    Friend WithEvents lblBaudrate As System.Windows.Forms.Label
    Friend WithEvents lblStopBits As System.Windows.Forms.Label
    Friend WithEvents txtMaxByteData As Controlli.NumericUpDownEx
    Friend WithEvents lblMaxByteData As System.Windows.Forms.Label
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata usando Progettazione Windows Form.  
    'Non modificarla MAI nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnessioni))
        Me.lblNome = New System.Windows.Forms.Label()
        Me.txtNome = New Landador.Controlli.RegExTextBox2()
        Me.txtDescrizione = New System.Windows.Forms.TextBox()
        Me.lblDescrizione = New System.Windows.Forms.Label()
        Me.lblTipoConnessione = New System.Windows.Forms.Label()
        Me.cmbTipoConnessione = New Landador.Controlli.ComboBoxEx2()
        Me.cmbPortaCOM = New Landador.Controlli.ComboBoxEx2()
        Me.txtLocalePort = New Landador.Controlli.NumericUpDownEx()
        Me.lblLocalePort = New System.Windows.Forms.Label()
        Me.lblPortaCOM = New System.Windows.Forms.Label()
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtReadIntervalTimeout = New Landador.Controlli.NumericUpDownEx()
        Me.chkActive = New System.Windows.Forms.CheckBox()
        Me.txtMaxByteData = New Landador.Controlli.NumericUpDownEx()
        Me.pnlCOM = New System.Windows.Forms.Panel()
        Me.cmbParità = New Landador.Controlli.ComboBoxEx2()
        Me.lblParità = New System.Windows.Forms.Label()
        Me.cmbStopBits = New Landador.Controlli.ComboBoxEx2()
        Me.cmbDataBits = New Landador.Controlli.ComboBoxEx2()
        Me.lblDataBits = New System.Windows.Forms.Label()
        Me.cmbBaudrate = New Landador.Controlli.ComboBoxEx2()
        Me.lblBaudrate = New System.Windows.Forms.Label()
        Me.lblStopBits = New System.Windows.Forms.Label()
        Me.lblMaxByteData = New System.Windows.Forms.Label()
        Me.NavigationBar = New Landador.Controlli.NavigationBar()
        Me.lblReadIntervalTimeout = New System.Windows.Forms.Label()
        Me.lblActive = New System.Windows.Forms.Label()
        CType(Me.txtLocalePort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtReadIntervalTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMaxByteData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCOM.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblNome
        '
        resources.ApplyResources(Me.lblNome, "lblNome")
        Me.lblNome.Name = "lblNome"
        '
        'txtNome
        '
        Me.txtNome.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtNome, "txtNome")
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Pattern = "^(.{1,32})$"
        Me.TT.SetToolTip(Me.txtNome, resources.GetString("txtNome.ToolTip"))
        '
        'txtDescrizione
        '
        resources.ApplyResources(Me.txtDescrizione, "txtDescrizione")
        Me.txtDescrizione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDescrizione.Name = "txtDescrizione"
        Me.TT.SetToolTip(Me.txtDescrizione, resources.GetString("txtDescrizione.ToolTip"))
        '
        'lblDescrizione
        '
        resources.ApplyResources(Me.lblDescrizione, "lblDescrizione")
        Me.lblDescrizione.Name = "lblDescrizione"
        '
        'lblTipoConnessione
        '
        resources.ApplyResources(Me.lblTipoConnessione, "lblTipoConnessione")
        Me.lblTipoConnessione.Name = "lblTipoConnessione"
        '
        'cmbTipoConnessione
        '
        Me.cmbTipoConnessione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbTipoConnessione, "cmbTipoConnessione")
        Me.cmbTipoConnessione.Name = "cmbTipoConnessione"
        Me.TT.SetToolTip(Me.cmbTipoConnessione, resources.GetString("cmbTipoConnessione.ToolTip"))
        '
        'cmbPortaCOM
        '
        resources.ApplyResources(Me.cmbPortaCOM, "cmbPortaCOM")
        Me.cmbPortaCOM.Name = "cmbPortaCOM"
        Me.TT.SetToolTip(Me.cmbPortaCOM, resources.GetString("cmbPortaCOM.ToolTip"))
        '
        'txtLocalePort
        '
        resources.ApplyResources(Me.txtLocalePort, "txtLocalePort")
        Me.txtLocalePort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.txtLocalePort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtLocalePort.Name = "txtLocalePort"
        Me.TT.SetToolTip(Me.txtLocalePort, resources.GetString("txtLocalePort.ToolTip"))
        Me.txtLocalePort.Value = New Decimal(New Integer() {502, 0, 0, 0})
        '
        'lblLocalePort
        '
        resources.ApplyResources(Me.lblLocalePort, "lblLocalePort")
        Me.lblLocalePort.Name = "lblLocalePort"
        '
        'lblPortaCOM
        '
        resources.ApplyResources(Me.lblPortaCOM, "lblPortaCOM")
        Me.lblPortaCOM.Name = "lblPortaCOM"
        '
        'txtReadIntervalTimeout
        '
        resources.ApplyResources(Me.txtReadIntervalTimeout, "txtReadIntervalTimeout")
        Me.txtReadIntervalTimeout.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
        Me.txtReadIntervalTimeout.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txtReadIntervalTimeout.Name = "txtReadIntervalTimeout"
        Me.TT.SetToolTip(Me.txtReadIntervalTimeout, resources.GetString("txtReadIntervalTimeout.ToolTip"))
        Me.txtReadIntervalTimeout.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chkActive
        '
        resources.ApplyResources(Me.chkActive, "chkActive")
        Me.chkActive.Name = "chkActive"
        Me.TT.SetToolTip(Me.chkActive, resources.GetString("chkActive.ToolTip"))
        '
        'txtMaxByteData
        '
        resources.ApplyResources(Me.txtMaxByteData, "txtMaxByteData")
        Me.txtMaxByteData.Maximum = New Decimal(New Integer() {254, 0, 0, 0})
        Me.txtMaxByteData.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.txtMaxByteData.Name = "txtMaxByteData"
        Me.txtMaxByteData.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'pnlCOM
        '
        Me.pnlCOM.Controls.Add(Me.cmbParità)
        Me.pnlCOM.Controls.Add(Me.lblParità)
        Me.pnlCOM.Controls.Add(Me.cmbStopBits)
        Me.pnlCOM.Controls.Add(Me.cmbDataBits)
        Me.pnlCOM.Controls.Add(Me.lblDataBits)
        Me.pnlCOM.Controls.Add(Me.cmbBaudrate)
        Me.pnlCOM.Controls.Add(Me.lblBaudrate)
        Me.pnlCOM.Controls.Add(Me.lblStopBits)
        resources.ApplyResources(Me.pnlCOM, "pnlCOM")
        Me.pnlCOM.Name = "pnlCOM"
        '
        'cmbParità
        '
        Me.cmbParità.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbParità, "cmbParità")
        Me.cmbParità.Name = "cmbParità"
        '
        'lblParità
        '
        resources.ApplyResources(Me.lblParità, "lblParità")
        Me.lblParità.Name = "lblParità"
        '
        'cmbStopBits
        '
        Me.cmbStopBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbStopBits, "cmbStopBits")
        Me.cmbStopBits.Name = "cmbStopBits"
        '
        'cmbDataBits
        '
        Me.cmbDataBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbDataBits, "cmbDataBits")
        Me.cmbDataBits.Name = "cmbDataBits"
        '
        'lblDataBits
        '
        resources.ApplyResources(Me.lblDataBits, "lblDataBits")
        Me.lblDataBits.Name = "lblDataBits"
        '
        'cmbBaudrate
        '
        Me.cmbBaudrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbBaudrate, "cmbBaudrate")
        Me.cmbBaudrate.Name = "cmbBaudrate"
        '
        'lblBaudrate
        '
        resources.ApplyResources(Me.lblBaudrate, "lblBaudrate")
        Me.lblBaudrate.Name = "lblBaudrate"
        '
        'lblStopBits
        '
        resources.ApplyResources(Me.lblStopBits, "lblStopBits")
        Me.lblStopBits.Name = "lblStopBits"
        '
        'lblMaxByteData
        '
        resources.ApplyResources(Me.lblMaxByteData, "lblMaxByteData")
        Me.lblMaxByteData.Name = "lblMaxByteData"
        '
        'NavigationBar
        '
        resources.ApplyResources(Me.NavigationBar, "NavigationBar")
        Me.NavigationBar.Name = "NavigationBar"
        '
        'lblReadIntervalTimeout
        '
        resources.ApplyResources(Me.lblReadIntervalTimeout, "lblReadIntervalTimeout")
        Me.lblReadIntervalTimeout.Name = "lblReadIntervalTimeout"
        '
        'lblActive
        '
        resources.ApplyResources(Me.lblActive, "lblActive")
        Me.lblActive.Name = "lblActive"
        '
        'frmConnessioni
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.lblActive)
        Me.Controls.Add(Me.chkActive)
        Me.Controls.Add(Me.txtReadIntervalTimeout)
        Me.Controls.Add(Me.lblReadIntervalTimeout)
        Me.Controls.Add(Me.NavigationBar)
        Me.Controls.Add(Me.txtMaxByteData)
        Me.Controls.Add(Me.lblMaxByteData)
        Me.Controls.Add(Me.lblPortaCOM)
        Me.Controls.Add(Me.txtLocalePort)
        Me.Controls.Add(Me.lblLocalePort)
        Me.Controls.Add(Me.txtDescrizione)
        Me.Controls.Add(Me.txtNome)
        Me.Controls.Add(Me.cmbPortaCOM)
        Me.Controls.Add(Me.cmbTipoConnessione)
        Me.Controls.Add(Me.lblTipoConnessione)
        Me.Controls.Add(Me.lblDescrizione)
        Me.Controls.Add(Me.lblNome)
        Me.Controls.Add(Me.pnlCOM)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConnessioni"
        Me.ShowInTaskbar = False
        Me.Tag = "MBS\ModbusSlave.htm"
        CType(Me.txtLocalePort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtReadIntervalTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMaxByteData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCOM.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NavigationBar As Landador.Controlli.NavigationBar
    Friend WithEvents txtReadIntervalTimeout As Landador.Controlli.NumericUpDownEx
    Friend WithEvents lblReadIntervalTimeout As System.Windows.Forms.Label
    Friend WithEvents lblActive As System.Windows.Forms.Label
    Friend WithEvents chkActive As System.Windows.Forms.CheckBox

End Class
