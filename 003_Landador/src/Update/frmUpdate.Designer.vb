Namespace Update
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmUpdate
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmUpdate))
        Me.pnlResultOK = New System.Windows.Forms.Panel()
        Me.lbl = New System.Windows.Forms.Label()
        Me.pnlDown = New System.Windows.Forms.Panel()
        Me.btnScarica = New Landador.Controlli.ButtonEx2()
        Me.btnChiudi = New Landador.Controlli.ButtonEx2()
        Me.MyImageList1 = New Landador.Controlli.IconImageList32()
        Me.pnlResultOK.SuspendLayout()
        Me.pnlDown.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlResultOK
        '
        Me.pnlResultOK.Controls.Add(Me.lbl)
        Me.pnlResultOK.Controls.Add(Me.pnlDown)
        resources.ApplyResources(Me.pnlResultOK, "pnlResultOK")
        Me.pnlResultOK.Name = "pnlResultOK"
        '
        'lbl
        '
        resources.ApplyResources(Me.lbl, "lbl")
        Me.lbl.BackColor = System.Drawing.SystemColors.Window
        Me.lbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MyImageList1.SetImageList(Me.lbl, CType(resources.GetObject("lbl.ImageList"), Boolean))
        Me.lbl.Name = "lbl"
        '
        'pnlDown
        '
        Me.pnlDown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDown.Controls.Add(Me.btnScarica)
        Me.pnlDown.Controls.Add(Me.btnChiudi)
        resources.ApplyResources(Me.pnlDown, "pnlDown")
        Me.pnlDown.Name = "pnlDown"
        '
        'btnScarica
        '
        resources.ApplyResources(Me.btnScarica, "btnScarica")
        Me.btnScarica.Name = "btnScarica"
        Me.btnScarica.UseVisualStyleBackColor = True
        '
        'btnChiudi
        '
        resources.ApplyResources(Me.btnChiudi, "btnChiudi")
        Me.btnChiudi.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnChiudi.Name = "btnChiudi"
        Me.btnChiudi.UseVisualStyleBackColor = True
        '
        'frmUpdate
        '
        Me.AcceptButton = Me.btnChiudi
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnChiudi
        Me.Controls.Add(Me.pnlResultOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUpdate"
        Me.pnlResultOK.ResumeLayout(False)
        Me.pnlDown.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlResultOK As Panel
    Friend WithEvents btnChiudi As Landador.Controlli.ButtonEx2
    Friend WithEvents lbl As Label
    Friend WithEvents MyImageList1 As Landador.Controlli.IconImageList32
    Friend WithEvents pnlDown As Panel
    Friend WithEvents btnScarica As Landador.Controlli.ButtonEx2
End Class
End Namespace
