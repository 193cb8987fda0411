Namespace Finestre
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopia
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

    Friend WithEvents btnRinomina As System.Windows.Forms.Button
    Friend WithEvents btnSovrascrivi As System.Windows.Forms.Button
    Friend WithEvents btnSalta As System.Windows.Forms.Button
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
    Friend WithEvents lblNomeVariabile As System.Windows.Forms.Label
    Friend WithEvents txtNome As Landador.Controlli.RegExTextBox2
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata mediante Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCopia))
        Me.btnRinomina = New System.Windows.Forms.Button()
        Me.btnSovrascrivi = New System.Windows.Forms.Button()
        Me.btnSalta = New System.Windows.Forms.Button()
        Me.btnAnnulla = New System.Windows.Forms.Button()
        Me.lblNomeVariabile = New System.Windows.Forms.Label()
        Me.txtNome = New Landador.Controlli.RegExTextBox2()
        Me.SuspendLayout()
        '
        'btnRinomina
        '
        resources.ApplyResources(Me.btnRinomina, "btnRinomina")
        Me.btnRinomina.Name = "btnRinomina"
        '
        'btnSovrascrivi
        '
        Me.btnSovrascrivi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnSovrascrivi, "btnSovrascrivi")
        Me.btnSovrascrivi.Name = "btnSovrascrivi"
        '
        'btnSalta
        '
        Me.btnSalta.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnSalta, "btnSalta")
        Me.btnSalta.Name = "btnSalta"
        '
        'btnAnnulla
        '
        Me.btnAnnulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnAnnulla, "btnAnnulla")
        Me.btnAnnulla.Name = "btnAnnulla"
        '
        'lblNomeVariabile
        '
        resources.ApplyResources(Me.lblNomeVariabile, "lblNomeVariabile")
        Me.lblNomeVariabile.Name = "lblNomeVariabile"
        '
        'txtNome
        '
        resources.ApplyResources(Me.txtNome, "txtNome")
        Me.txtNome.Name = "txtNome"
        Me.txtNome.Pattern = "^(\w{1,32})$"
        Me.txtNome.RegExMsgType = Landador.RegularExpressions.RegExp.Patterns.RE_NOME_VARIABILE
        Me.txtNome.RegExType = Landador.RegularExpressions.RegExp.Patterns.RE_NOME_VARIABILE
        '
        'frmCopia
        '
        Me.AcceptButton = Me.btnRinomina
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnAnnulla
        Me.Controls.Add(Me.txtNome)
        Me.Controls.Add(Me.lblNomeVariabile)
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnSalta)
        Me.Controls.Add(Me.btnSovrascrivi)
        Me.Controls.Add(Me.btnRinomina)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCopia"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
