Namespace Background
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), Global.System.Reflection.Obfuscation(Feature:="renaming", ApplyToMembers:=False)> _
Partial Class frmStatus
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

	Friend WithEvents lblStatus As System.Windows.Forms.Label
	Friend WithEvents btnAnnulla As System.Windows.Forms.Button
	Friend WithEvents ProgressBar As Landador.Controlli.ProgressBar
	Friend WithEvents ActBar As Landador.Controlli.ActivityBar
    Friend WithEvents lblActBar As System.Windows.Forms.Label

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStatus))
		Me.lblStatus = New System.Windows.Forms.Label
		Me.btnAnnulla = New System.Windows.Forms.Button
		Me.lblActBar = New System.Windows.Forms.Label
		Me.InfinityBar = New Landador.Controlli.InfiniteProgress
		Me.ProgressBar = New Landador.Controlli.ProgressBar
		Me.ActBar = New Landador.Controlli.ActivityBar
		Me.SuspendLayout()
		'
		'lblStatus
		'
		Me.lblStatus.Cursor = System.Windows.Forms.Cursors.WaitCursor
		resources.ApplyResources(Me.lblStatus, "lblStatus")
		Me.lblStatus.Name = "lblStatus"
		'
		'btnAnnulla
		'
		resources.ApplyResources(Me.btnAnnulla, "btnAnnulla")
		Me.btnAnnulla.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnAnnulla.Name = "btnAnnulla"
		'
		'lblActBar
		'
		resources.ApplyResources(Me.lblActBar, "lblActBar")
		Me.lblActBar.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblActBar.Name = "lblActBar"
		'
		'InfinityBar
		'
		resources.ApplyResources(Me.InfinityBar, "InfinityBar")
		Me.InfinityBar.Name = "InfinityBar"
		Me.InfinityBar.Step = 8
		'
		'ProgressBar
		'
		resources.ApplyResources(Me.ProgressBar, "ProgressBar")
		Me.ProgressBar.ForeColor = System.Drawing.Color.DodgerBlue
		Me.ProgressBar.Max = 100
		Me.ProgressBar.Min = 0
		Me.ProgressBar.Name = "ProgressBar"
		Me.ProgressBar.ShowTextType = Landador.Controlli.TextType.Percentual
		Me.ProgressBar.StepValue = 1
		Me.ProgressBar.Value = 0
		'
		'ActBar
		'
		resources.ApplyResources(Me.ActBar, "ActBar")
		Me.ActBar.Name = "ActBar"
		Me.ActBar.NumeroPunti = 17
		'
		'frmStatus
		'
		resources.ApplyResources(Me, "$this")
		Me.ControlBox = False
		Me.Controls.Add(Me.InfinityBar)
		Me.Controls.Add(Me.btnAnnulla)
		Me.Controls.Add(Me.ProgressBar)
		Me.Controls.Add(Me.ActBar)
		Me.Controls.Add(Me.lblActBar)
		Me.Controls.Add(Me.lblStatus)
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmStatus"
		Me.ShowInTaskbar = False
		Me.ResumeLayout(False)

	End Sub
    Friend WithEvents InfinityBar As Landador.Controlli.InfiniteProgress

End Class
End Namespace
