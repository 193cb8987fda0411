Namespace Finestre
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAggiungiDispositivi
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents txtNome As Landador.Controlli.RegExTextBox2
    Friend WithEvents lblNumero As System.Windows.Forms.Label
    Friend WithEvents nudNumero As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblIndirizzo As System.Windows.Forms.Label
    Friend WithEvents nudIndirizzo As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblGruppo As System.Windows.Forms.Label
    Friend WithEvents nudGruppo As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAggiungiDispositivi))
        Me.lblNome = New System.Windows.Forms.Label
        Me.txtNome = New Landador.Controlli.RegExTextBox2
        Me.lblNumero = New System.Windows.Forms.Label
        Me.nudNumero = New System.Windows.Forms.NumericUpDown
        Me.lblIndirizzo = New System.Windows.Forms.Label
        Me.nudIndirizzo = New System.Windows.Forms.NumericUpDown
        Me.lblGruppo = New System.Windows.Forms.Label
        Me.nudGruppo = New System.Windows.Forms.NumericUpDown
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnAnnulla = New System.Windows.Forms.Button
        CType(Me.nudNumero, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudIndirizzo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGruppo, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.txtNome.Pattern = "^((\w{1,32}))$"
        Me.txtNome.RegExMsgType = Landador.RegularExpressions.RegExp.Patterns.nome
        Me.txtNome.RegExType = Landador.RegularExpressions.RegExp.Patterns.nome
        '
        'lblNumero
        '
        resources.ApplyResources(Me.lblNumero, "lblNumero")
        Me.lblNumero.Name = "lblNumero"
        '
        'nudNumero
        '
        resources.ApplyResources(Me.nudNumero, "nudNumero")
        Me.nudNumero.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.nudNumero.Name = "nudNumero"
        Me.nudNumero.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblIndirizzo
        '
        resources.ApplyResources(Me.lblIndirizzo, "lblIndirizzo")
        Me.lblIndirizzo.Name = "lblIndirizzo"
        '
        'nudIndirizzo
        '
        resources.ApplyResources(Me.nudIndirizzo, "nudIndirizzo")
        Me.nudIndirizzo.Maximum = New Decimal(New Integer() {31, 0, 0, 0})
        Me.nudIndirizzo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudIndirizzo.Name = "nudIndirizzo"
        Me.nudIndirizzo.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblGruppo
        '
        resources.ApplyResources(Me.lblGruppo, "lblGruppo")
        Me.lblGruppo.Name = "lblGruppo"
        '
        'nudGruppo
        '
        resources.ApplyResources(Me.nudGruppo, "nudGruppo")
        Me.nudGruppo.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudGruppo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudGruppo.Name = "nudGruppo"
        Me.nudGruppo.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnAnnulla
        '
        Me.btnAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnAnnulla, "btnAnnulla")
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.UseVisualStyleBackColor = True
        '
        'frmAggiungiDispositivi
        '
        Me.AcceptButton = Me.btnOK
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnAnnulla
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.nudGruppo)
        Me.Controls.Add(Me.lblGruppo)
        Me.Controls.Add(Me.nudIndirizzo)
        Me.Controls.Add(Me.lblIndirizzo)
        Me.Controls.Add(Me.nudNumero)
        Me.Controls.Add(Me.lblNumero)
        Me.Controls.Add(Me.txtNome)
        Me.Controls.Add(Me.lblNome)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAggiungiDispositivi"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        CType(Me.nudNumero, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudIndirizzo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGruppo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
