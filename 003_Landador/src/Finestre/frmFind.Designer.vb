Namespace Finestre
Partial Class frmFind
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
	Friend WithEvents lblFind As System.Windows.Forms.Label
	Friend WithEvents optUp As System.Windows.Forms.RadioButton
	Friend WithEvents optDown As System.Windows.Forms.RadioButton
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents chkWholeWord As System.Windows.Forms.CheckBox
	Friend WithEvents chkMatchCase As System.Windows.Forms.CheckBox
	Friend WithEvents btnFind As System.Windows.Forms.Button
	Friend WithEvents txtFindWhat As System.Windows.Forms.TextBox
	Friend WithEvents gbFindDirection As System.Windows.Forms.GroupBox

	'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
	'Può essere modificata in Progettazione Windows Form.  
	'Non modificarla nell'editor del codice.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFind))
		Me.chkWholeWord = New System.Windows.Forms.CheckBox()
		Me.gbFindDirection = New System.Windows.Forms.GroupBox()
		Me.optDown = New System.Windows.Forms.RadioButton()
		Me.optUp = New System.Windows.Forms.RadioButton()
		Me.chkMatchCase = New System.Windows.Forms.CheckBox()
		Me.txtFindWhat = New System.Windows.Forms.TextBox()
		Me.lblFind = New System.Windows.Forms.Label()
		Me.btnCancel = New System.Windows.Forms.Button()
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
		resources.ApplyResources(Me.gbFindDirection, "gbFindDirection")
		Me.gbFindDirection.Controls.Add(Me.optDown)
		Me.gbFindDirection.Controls.Add(Me.optUp)
		Me.gbFindDirection.Name = "gbFindDirection"
		Me.gbFindDirection.TabStop = False
		'
		'optDown
		'
		resources.ApplyResources(Me.optDown, "optDown")
		Me.optDown.Checked = True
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
		'txtFindWhat
		'
		resources.ApplyResources(Me.txtFindWhat, "txtFindWhat")
		Me.txtFindWhat.Name = "txtFindWhat"
		'
		'lblFind
		'
		resources.ApplyResources(Me.lblFind, "lblFind")
		Me.lblFind.Name = "lblFind"
		'
		'btnCancel
		'
		resources.ApplyResources(Me.btnCancel, "btnCancel")
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Name = "btnCancel"
		'
		'btnFind
		'
		resources.ApplyResources(Me.btnFind, "btnFind")
		Me.btnFind.Name = "btnFind"
		'
		'frmFind
		'
		Me.AcceptButton = Me.btnFind
		resources.ApplyResources(Me, "$this")
		Me.CancelButton = Me.btnCancel
		Me.Controls.Add(Me.btnFind)
		Me.Controls.Add(Me.lblFind)
		Me.Controls.Add(Me.txtFindWhat)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.chkWholeWord)
		Me.Controls.Add(Me.gbFindDirection)
		Me.Controls.Add(Me.chkMatchCase)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmFind"
		Me.ShowInTaskbar = False
		Me.gbFindDirection.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

End Class
End Namespace
