<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMemoryArea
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMemoryArea))
        Me.lblNome = New System.Windows.Forms.Label
        Me.txtDescrizione = New System.Windows.Forms.TextBox
        Me.lblDescrizione = New System.Windows.Forms.Label
        Me.lblModbusAddress = New System.Windows.Forms.Label
        Me.txtNome = New Landador.Controlli.RegExTextBox2
        Me.chkSwapByte = New System.Windows.Forms.CheckBox
        Me.chkSwapWord = New System.Windows.Forms.CheckBox
        Me.chkSwapDword = New System.Windows.Forms.CheckBox
        Me.gbSwap = New Landador.Controlli.GroupBoxEx
        Me.TT = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtSize = New Landador.Controlli.NumericUpDownEx
        Me.txtIndirizzo = New Landador.Controlli.NumericUpDownEx
        Me.cmbTipo = New Landador.Controlli.ComboBoxEx2
        Me.lblSize = New System.Windows.Forms.Label
        Me.chkSaveValues = New System.Windows.Forms.CheckBox
        Me.lblSave = New System.Windows.Forms.Label
        Me.lblTipo = New System.Windows.Forms.Label
        Me.NavigationBar = New Landador.Controlli.NavigationBar
        Me.gbSwap.SuspendLayout()
        CType(Me.txtSize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtIndirizzo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblNome
        '
        resources.ApplyResources(Me.lblNome, "lblNome")
        Me.lblNome.Name = "lblNome"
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
        'lblModbusAddress
        '
        resources.ApplyResources(Me.lblModbusAddress, "lblModbusAddress")
        Me.lblModbusAddress.Name = "lblModbusAddress"
        '
        'txtNome
        '
        Me.txtNome.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtNome, "txtNome")
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Pattern = "^((\w{1,32}))$"
        Me.txtNome.RegExMsgType = Landador.RegularExpressions.RegExp.Patterns.NoSpaces
        Me.txtNome.RegExType = Landador.RegularExpressions.RegExp.Patterns.NoSpaces
        Me.TT.SetToolTip(Me.txtNome, resources.GetString("txtNome.ToolTip"))
        '
        'chkSwapByte
        '
        resources.ApplyResources(Me.chkSwapByte, "chkSwapByte")
        Me.chkSwapByte.Name = "chkSwapByte"
        '
        'chkSwapWord
        '
        resources.ApplyResources(Me.chkSwapWord, "chkSwapWord")
        Me.chkSwapWord.Name = "chkSwapWord"
        '
        'chkSwapDword
        '
        resources.ApplyResources(Me.chkSwapDword, "chkSwapDword")
        Me.chkSwapDword.Name = "chkSwapDword"
        '
        'gbSwap
        '
        Me.gbSwap.Controls.Add(Me.chkSwapDword)
        Me.gbSwap.Controls.Add(Me.chkSwapWord)
        Me.gbSwap.Controls.Add(Me.chkSwapByte)
        resources.ApplyResources(Me.gbSwap, "gbSwap")
        Me.gbSwap.Name = "gbSwap"
        Me.gbSwap.TabStop = False
        Me.TT.SetToolTip(Me.gbSwap, resources.GetString("gbSwap.ToolTip"))
        '
        'txtSize
        '
        resources.ApplyResources(Me.txtSize, "txtSize")
        Me.txtSize.Maximum = New Decimal(New Integer() {65536, 0, 0, 0})
        Me.txtSize.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txtSize.Name = "txtSize"
        Me.TT.SetToolTip(Me.txtSize, resources.GetString("txtSize.ToolTip"))
        Me.txtSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'txtIndirizzo
        '
        resources.ApplyResources(Me.txtIndirizzo, "txtIndirizzo")
        Me.txtIndirizzo.Maximum = New Decimal(New Integer() {247, 0, 0, 0})
        Me.txtIndirizzo.Name = "txtIndirizzo"
        Me.TT.SetToolTip(Me.txtIndirizzo, resources.GetString("txtIndirizzo.ToolTip"))
        '
        'cmbTipo
        '
        Me.cmbTipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cmbTipo, "cmbTipo")
        Me.cmbTipo.Name = "cmbTipo"
        Me.TT.SetToolTip(Me.cmbTipo, resources.GetString("cmbTipo.ToolTip"))
        '
        'lblSize
        '
        resources.ApplyResources(Me.lblSize, "lblSize")
        Me.lblSize.Name = "lblSize"
        '
        'chkSaveValues
        '
        resources.ApplyResources(Me.chkSaveValues, "chkSaveValues")
        Me.chkSaveValues.Name = "chkSaveValues"
        '
        'lblSave
        '
        resources.ApplyResources(Me.lblSave, "lblSave")
        Me.lblSave.Name = "lblSave"
        '
        'lblTipo
        '
        resources.ApplyResources(Me.lblTipo, "lblTipo")
        Me.lblTipo.Name = "lblTipo"
        '
        'NavigationBar
        '
        resources.ApplyResources(Me.NavigationBar, "NavigationBar")
        Me.NavigationBar.Name = "NavigationBar"
        '
        'frmMemoryArea
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.NavigationBar)
        Me.Controls.Add(Me.cmbTipo)
        Me.Controls.Add(Me.lblTipo)
        Me.Controls.Add(Me.lblSave)
        Me.Controls.Add(Me.chkSaveValues)
        Me.Controls.Add(Me.txtIndirizzo)
        Me.Controls.Add(Me.lblSize)
        Me.Controls.Add(Me.txtSize)
        Me.Controls.Add(Me.gbSwap)
        Me.Controls.Add(Me.txtNome)
        Me.Controls.Add(Me.txtDescrizione)
        Me.Controls.Add(Me.lblModbusAddress)
        Me.Controls.Add(Me.lblDescrizione)
        Me.Controls.Add(Me.lblNome)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMemoryArea"
        Me.ShowInTaskbar = False
        Me.Tag = "MBS\ModbusSlave.htm"
        Me.gbSwap.ResumeLayout(False)
        CType(Me.txtSize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtIndirizzo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents txtDescrizione As System.Windows.Forms.TextBox
    Friend WithEvents lblDescrizione As System.Windows.Forms.Label
    Friend WithEvents lblModbusAddress As System.Windows.Forms.Label
    Friend WithEvents txtNome As Landador.Controlli.RegExTextBox2
    Friend WithEvents TT As System.Windows.Forms.ToolTip
    Friend WithEvents gbSwap As Landador.Controlli.GroupBoxEx
    Friend WithEvents chkSwapByte As System.Windows.Forms.CheckBox
    Friend WithEvents chkSwapWord As System.Windows.Forms.CheckBox
    Friend WithEvents chkSwapDword As System.Windows.Forms.CheckBox
    Friend WithEvents txtSize As Landador.Controlli.NumericUpDownEx
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents txtIndirizzo As Landador.Controlli.NumericUpDownEx
    Friend WithEvents chkSaveValues As System.Windows.Forms.CheckBox
    Friend WithEvents lblSave As System.Windows.Forms.Label
    Friend WithEvents cmbTipo As Landador.Controlli.ComboBoxEx2
    Friend WithEvents lblTipo As System.Windows.Forms.Label
    Friend WithEvents NavigationBar As Landador.Controlli.NavigationBar
End Class
