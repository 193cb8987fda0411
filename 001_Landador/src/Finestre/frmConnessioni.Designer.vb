Namespace Finestre
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnessioni
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	Friend WithEvents lblNome As System.Windows.Forms.Label
	Friend WithEvents txtNome As Landador.Controlli.RegExTextBox2
	Friend WithEvents txtDescrizione As System.Windows.Forms.TextBox
	Friend WithEvents lblDescrizione As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents btnHelp As System.Windows.Forms.Button
	Friend WithEvents TT As System.Windows.Forms.ToolTip
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents cmbTipoConnessione As System.Windows.Forms.ComboBox
	Friend WithEvents pnlCOM As System.Windows.Forms.Panel
	Friend WithEvents cmbParità As System.Windows.Forms.ComboBox
	Friend WithEvents lblParità As System.Windows.Forms.Label
	Friend WithEvents cmbStopBits As System.Windows.Forms.ComboBox
	Friend WithEvents lblStopBits As System.Windows.Forms.Label
	Friend WithEvents cmbDataBits As System.Windows.Forms.ComboBox
	Friend WithEvents lblDataBits As System.Windows.Forms.Label
	Friend WithEvents cmbBaudrate As System.Windows.Forms.ComboBox
	Friend WithEvents lblBaudrate As System.Windows.Forms.Label
	Friend WithEvents cmbPortaCOM As System.Windows.Forms.ComboBox
	Friend WithEvents lblPortaCOM As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents txtRemoteHost As Landador.Controlli.RegExTextBox2
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents pnlEthernet As System.Windows.Forms.Panel
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnAnnulla As System.Windows.Forms.Button
	Friend WithEvents txtRemotePort As System.Windows.Forms.NumericUpDown
	Friend WithEvents txtWatchTime As System.Windows.Forms.NumericUpDown
	Friend WithEvents txtDelay As System.Windows.Forms.NumericUpDown
	Friend WithEvents btnApplica As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnessioni))
		Me.btnOK = New System.Windows.Forms.Button()
		Me.btnAnnulla = New System.Windows.Forms.Button()
		Me.lblNome = New System.Windows.Forms.Label()
		Me.txtNome = New Landador.Controlli.RegExTextBox2()
		Me.txtDescrizione = New System.Windows.Forms.TextBox()
		Me.lblDescrizione = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.cmbTipoConnessione = New System.Windows.Forms.ComboBox()
		Me.cmbParità = New System.Windows.Forms.ComboBox()
		Me.cmbStopBits = New System.Windows.Forms.ComboBox()
		Me.cmbDataBits = New System.Windows.Forms.ComboBox()
		Me.cmbBaudrate = New System.Windows.Forms.ComboBox()
		Me.cmbPortaCOM = New System.Windows.Forms.ComboBox()
		Me.btnHelp = New System.Windows.Forms.Button()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.pnlCOM = New System.Windows.Forms.Panel()
		Me.lblParità = New System.Windows.Forms.Label()
		Me.lblDataBits = New System.Windows.Forms.Label()
		Me.lblBaudrate = New System.Windows.Forms.Label()
		Me.lblStopBits = New System.Windows.Forms.Label()
		Me.pnlEthernet = New System.Windows.Forms.Panel()
		Me.txtRemotePort = New System.Windows.Forms.NumericUpDown()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.txtRemoteHost = New Landador.Controlli.RegExTextBox2()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.lblPortaCOM = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.btnApplica = New System.Windows.Forms.Button()
		Me.TT = New System.Windows.Forms.ToolTip(Me.components)
		Me.txtWatchTime = New System.Windows.Forms.NumericUpDown()
		Me.txtDelay = New System.Windows.Forms.NumericUpDown()
		Me.pnlCOM.SuspendLayout()
		Me.pnlEthernet.SuspendLayout()
		CType(Me.txtRemotePort, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtWatchTime, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtDelay, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'btnOK
		'
		resources.ApplyResources(Me.btnOK, "btnOK")
		Me.btnOK.Name = "btnOK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'btnAnnulla
		'
		resources.ApplyResources(Me.btnAnnulla, "btnAnnulla")
		Me.btnAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnAnnulla.Name = "btnAnnulla"
		Me.btnAnnulla.UseVisualStyleBackColor = True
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
		Me.txtNome.Pattern = "^((\w{1,32}))$"
		Me.txtNome.RegExMsgType = Landador.RegularExpressions.RegExp.Patterns.UserName
		Me.txtNome.RegExType = Landador.RegularExpressions.RegExp.Patterns.UserName
		Me.TT.SetToolTip(Me.txtNome, resources.GetString("txtNome.ToolTip"))
		'
		'txtDescrizione
		'
		Me.txtDescrizione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		resources.ApplyResources(Me.txtDescrizione, "txtDescrizione")
		Me.txtDescrizione.Name = "txtDescrizione"
		Me.TT.SetToolTip(Me.txtDescrizione, resources.GetString("txtDescrizione.ToolTip"))
		'
		'lblDescrizione
		'
		resources.ApplyResources(Me.lblDescrizione, "lblDescrizione")
		Me.lblDescrizione.Name = "lblDescrizione"
		'
		'Label4
		'
		resources.ApplyResources(Me.Label4, "Label4")
		Me.Label4.Name = "Label4"
		'
		'cmbTipoConnessione
		'
		Me.cmbTipoConnessione.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		resources.ApplyResources(Me.cmbTipoConnessione, "cmbTipoConnessione")
		Me.cmbTipoConnessione.Name = "cmbTipoConnessione"
		Me.TT.SetToolTip(Me.cmbTipoConnessione, resources.GetString("cmbTipoConnessione.ToolTip"))
		'
		'cmbParità
		'
		Me.cmbParità.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		resources.ApplyResources(Me.cmbParità, "cmbParità")
		Me.cmbParità.Name = "cmbParità"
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
		'cmbBaudrate
		'
		Me.cmbBaudrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		resources.ApplyResources(Me.cmbBaudrate, "cmbBaudrate")
		Me.cmbBaudrate.Name = "cmbBaudrate"
		'
		'cmbPortaCOM
		'
		resources.ApplyResources(Me.cmbPortaCOM, "cmbPortaCOM")
		Me.cmbPortaCOM.Name = "cmbPortaCOM"
		Me.TT.SetToolTip(Me.cmbPortaCOM, resources.GetString("cmbPortaCOM.ToolTip"))
		'
		'btnHelp
		'
		resources.ApplyResources(Me.btnHelp, "btnHelp")
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.UseVisualStyleBackColor = True
		'
		'Label6
		'
		resources.ApplyResources(Me.Label6, "Label6")
		Me.Label6.Name = "Label6"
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
		'lblParità
		'
		resources.ApplyResources(Me.lblParità, "lblParità")
		Me.lblParità.Name = "lblParità"
		'
		'lblDataBits
		'
		resources.ApplyResources(Me.lblDataBits, "lblDataBits")
		Me.lblDataBits.Name = "lblDataBits"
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
		'pnlEthernet
		'
		Me.pnlEthernet.Controls.Add(Me.txtRemotePort)
		Me.pnlEthernet.Controls.Add(Me.Label2)
		Me.pnlEthernet.Controls.Add(Me.txtRemoteHost)
		Me.pnlEthernet.Controls.Add(Me.Label1)
		resources.ApplyResources(Me.pnlEthernet, "pnlEthernet")
		Me.pnlEthernet.Name = "pnlEthernet"
		'
		'txtRemotePort
		'
		resources.ApplyResources(Me.txtRemotePort, "txtRemotePort")
		Me.txtRemotePort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
		Me.txtRemotePort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.txtRemotePort.Name = "txtRemotePort"
		Me.TT.SetToolTip(Me.txtRemotePort, resources.GetString("txtRemotePort.ToolTip"))
		Me.txtRemotePort.Value = New Decimal(New Integer() {502, 0, 0, 0})
		'
		'Label2
		'
		resources.ApplyResources(Me.Label2, "Label2")
		Me.Label2.Name = "Label2"
		'
		'txtRemoteHost
		'
		resources.ApplyResources(Me.txtRemoteHost, "txtRemoteHost")
		Me.txtRemoteHost.Name = "txtRemoteHost"
		Me.txtRemoteHost.Pattern = "^((((25[0-5]|2[0-4][0-9]|1[0-9][0-9]|[1-9][0-9]|[0-9])\.){3}(25[0-5]|2[0-4][0-9]|1[0-9]" & _
			"[0-9]|[1-9][0-9]|[0-9]))|(\\\\[a-zA-Z]\w*\\[a-zA-Z]\w*|[a-zA-Z]\w*))$"
		Me.txtRemoteHost.RegExMsgType = Landador.RegularExpressions.RegExp.Patterns.IPAddress
		Me.txtRemoteHost.RegExType = Landador.RegularExpressions.RegExp.Patterns.IPAddress
		Me.TT.SetToolTip(Me.txtRemoteHost, resources.GetString("txtRemoteHost.ToolTip"))
		'
		'Label1
		'
		resources.ApplyResources(Me.Label1, "Label1")
		Me.Label1.Name = "Label1"
		'
		'lblPortaCOM
		'
		resources.ApplyResources(Me.lblPortaCOM, "lblPortaCOM")
		Me.lblPortaCOM.Name = "lblPortaCOM"
		'
		'Label3
		'
		resources.ApplyResources(Me.Label3, "Label3")
		Me.Label3.Name = "Label3"
		'
		'btnApplica
		'
		resources.ApplyResources(Me.btnApplica, "btnApplica")
		Me.btnApplica.Name = "btnApplica"
		Me.btnApplica.UseVisualStyleBackColor = True
		'
		'txtWatchTime
		'
		resources.ApplyResources(Me.txtWatchTime, "txtWatchTime")
		Me.txtWatchTime.Maximum = New Decimal(New Integer() {600, 0, 0, 0})
		Me.txtWatchTime.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.txtWatchTime.Name = "txtWatchTime"
		Me.TT.SetToolTip(Me.txtWatchTime, resources.GetString("txtWatchTime.ToolTip"))
		Me.txtWatchTime.Value = New Decimal(New Integer() {30, 0, 0, 0})
		'
		'txtDelay
		'
		resources.ApplyResources(Me.txtDelay, "txtDelay")
		Me.txtDelay.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
		Me.txtDelay.Name = "txtDelay"
		Me.TT.SetToolTip(Me.txtDelay, resources.GetString("txtDelay.ToolTip"))
		'
		'frmConnessioni
		'
		Me.AcceptButton = Me.btnOK
		resources.ApplyResources(Me, "$this")
		Me.CancelButton = Me.btnAnnulla
		Me.Controls.Add(Me.btnApplica)
		Me.Controls.Add(Me.btnHelp)
		Me.Controls.Add(Me.btnAnnulla)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.txtDelay)
		Me.Controls.Add(Me.txtWatchTime)
		Me.Controls.Add(Me.txtDescrizione)
		Me.Controls.Add(Me.txtNome)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.cmbPortaCOM)
		Me.Controls.Add(Me.lblPortaCOM)
		Me.Controls.Add(Me.Label6)
		Me.Controls.Add(Me.cmbTipoConnessione)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.lblDescrizione)
		Me.Controls.Add(Me.lblNome)
		Me.Controls.Add(Me.pnlCOM)
		Me.Controls.Add(Me.pnlEthernet)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmConnessioni"
		Me.ShowInTaskbar = False
		Me.pnlCOM.ResumeLayout(False)
		Me.pnlEthernet.ResumeLayout(False)
		Me.pnlEthernet.PerformLayout()
		CType(Me.txtRemotePort, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtWatchTime, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtDelay, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
End Class
End Namespace
