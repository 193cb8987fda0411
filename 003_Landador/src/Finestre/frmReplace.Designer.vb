Namespace Finestre
Partial Class frmReplace
	Inherits System.Windows.Forms.Form

	'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Richiesto da Progettazione Windows Form 
	Private components As System.ComponentModel.IContainer
	Friend WithEvents txtReplace As System.Windows.Forms.TextBox
	Friend WithEvents lblReplace As System.Windows.Forms.Label
	Friend WithEvents txtFindWhat As System.Windows.Forms.TextBox
	Friend WithEvents lblFindWhat As System.Windows.Forms.Label
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents chkWholeWord As System.Windows.Forms.CheckBox
	Friend WithEvents optDown As System.Windows.Forms.RadioButton
	Friend WithEvents optUp As System.Windows.Forms.RadioButton
	Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox
	Friend WithEvents btnReplaceAll As System.Windows.Forms.Button
	Friend WithEvents btnReplace As System.Windows.Forms.Button
	Friend WithEvents btnFind As System.Windows.Forms.Button
	Friend WithEvents gbFindDirection As System.Windows.Forms.GroupBox

	'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
	'Può essere modificata in Progettazione Windows Form.  
	'Non modificarla nell'editor del codice.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReplace))
		Me.chkWholeWord = New System.Windows.Forms.CheckBox()
		Me.gbFindDirection = New System.Windows.Forms.GroupBox()
		Me.optDown = New System.Windows.Forms.RadioButton()
		Me.optUp = New System.Windows.Forms.RadioButton()
		Me.chkMatchCase = New System.Windows.Forms.CheckBox()
		Me.txtReplace = New System.Windows.Forms.TextBox()
		Me.lblReplace = New System.Windows.Forms.Label()
		Me.txtFindWhat = New System.Windows.Forms.TextBox()
		Me.lblFindWhat = New System.Windows.Forms.Label()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.btnReplaceAll = New System.Windows.Forms.Button()
		Me.btnReplace = New System.Windows.Forms.Button()
		Me.btnFind = New System.Windows.Forms.Button()
		Me.gbFindDirection.SuspendLayout()
		Me.SuspendLayout()
		'
		'chkWholeWord
		'
		resources.ApplyResources(Me.chkWholeWord, "chkWholeWord")
		Me.chkWholeWord.Name = "chkWholeWord"
		'
		'gbFindDirection
		'
		Me.gbFindDirection.Controls.Add(Me.optDown)
		Me.gbFindDirection.Controls.Add(Me.optUp)
		resources.ApplyResources(Me.gbFindDirection, "gbFindDirection")
		Me.gbFindDirection.Name = "gbFindDirection"
		Me.gbFindDirection.TabStop = False
		'
		'optDown
		'
		Me.optDown.Checked = True
		resources.ApplyResources(Me.optDown, "optDown")
		Me.optDown.Name = "optDown"
		Me.optDown.TabStop = True
		'
		'optUp
		'
		resources.ApplyResources(Me.optUp, "optUp")
		Me.optUp.Name = "optUp"
		'
		'chkMatchCase
		'
		resources.ApplyResources(Me.chkMatchCase, "chkMatchCase")
		Me.chkMatchCase.Name = "chkMatchCase"
		'
		'txtReplace
		'
		resources.ApplyResources(Me.txtReplace, "txtReplace")
		Me.txtReplace.Name = "txtReplace"
		'
		'lblReplace
		'
		resources.ApplyResources(Me.lblReplace, "lblReplace")
		Me.lblReplace.Name = "lblReplace"
		'
		'txtFindWhat
		'
		resources.ApplyResources(Me.txtFindWhat, "txtFindWhat")
		Me.txtFindWhat.Name = "txtFindWhat"
		'
		'lblFindWhat
		'
		resources.ApplyResources(Me.lblFindWhat, "lblFindWhat")
		Me.lblFindWhat.Name = "lblFindWhat"
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		resources.ApplyResources(Me.btnCancel, "btnCancel")
		Me.btnCancel.Name = "btnCancel"
		'
		'btnReplaceAll
		'
		resources.ApplyResources(Me.btnReplaceAll, "btnReplaceAll")
		Me.btnReplaceAll.Name = "btnReplaceAll"
		'
		'btnReplace
		'
		resources.ApplyResources(Me.btnReplace, "btnReplace")
		Me.btnReplace.Name = "btnReplace"
		'
		'btnFind
		'
		resources.ApplyResources(Me.btnFind, "btnFind")
		Me.btnFind.Name = "btnFind"
		'
		'frmReplace
		'
		Me.AcceptButton = Me.btnFind
		resources.ApplyResources(Me, "$this")
		Me.CancelButton = Me.btnCancel
		Me.Controls.Add(Me.lblReplace)
		Me.Controls.Add(Me.txtFindWhat)
		Me.Controls.Add(Me.gbFindDirection)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.lblFindWhat)
		Me.Controls.Add(Me.btnReplaceAll)
		Me.Controls.Add(Me.btnReplace)
		Me.Controls.Add(Me.btnFind)
		Me.Controls.Add(Me.chkMatchCase)
		Me.Controls.Add(Me.txtReplace)
		Me.Controls.Add(Me.chkWholeWord)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmReplace"
		Me.ShowInTaskbar = False
		Me.gbFindDirection.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

End Class
End Namespace
