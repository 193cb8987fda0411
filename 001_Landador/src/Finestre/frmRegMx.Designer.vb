Namespace Finestre
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegMx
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

    Friend WithEvents btnChiudi As Landador.Controlli.ButtonEx2
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents lblPunti As System.Windows.Forms.Label
    Friend WithEvents lblPuntiLicenza As System.Windows.Forms.Label
    Friend WithEvents lblPuntiApp As System.Windows.Forms.Label
    Friend WithEvents lblPuntiUtilizzati As System.Windows.Forms.Label
    Friend WithEvents lblVersioneMaxLbl As System.Windows.Forms.Label
    Friend WithEvents lblVersioneApp As System.Windows.Forms.Label
    Friend WithEvents lblVerApp As System.Windows.Forms.Label
    Friend WithEvents btnTipoLicenza As Landador.Controlli.ButtonEx2
    Friend WithEvents lblOpzione0 As System.Windows.Forms.Label
    Friend WithEvents lblDescOpzione0 As System.Windows.Forms.Label
    Friend WithEvents lblOpzione1 As System.Windows.Forms.Label
    Friend WithEvents lblDescOpzione1 As System.Windows.Forms.Label
    Friend WithEvents lblDispositiviUtilizzati As System.Windows.Forms.Label
    Friend WithEvents lblDispositiviLicenza As System.Windows.Forms.Label

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegMx))
        Me.btnChiudi = New Landador.Controlli.ButtonEx2()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.lblPunti = New System.Windows.Forms.Label()
        Me.lblPuntiLicenza = New System.Windows.Forms.Label()
        Me.lblPuntiApp = New System.Windows.Forms.Label()
        Me.lblPuntiUtilizzati = New System.Windows.Forms.Label()
        Me.lblVersioneApp = New System.Windows.Forms.Label()
        Me.lblVerApp = New System.Windows.Forms.Label()
        Me.lblVersioneMax = New System.Windows.Forms.Label()
        Me.lblVersioneMaxLbl = New System.Windows.Forms.Label()
        Me.btnTipoLicenza = New Landador.Controlli.ButtonEx2()
        Me.lblOpzione0 = New System.Windows.Forms.Label()
        Me.lblDescOpzione0 = New System.Windows.Forms.Label()
        Me.lblOpzione1 = New System.Windows.Forms.Label()
        Me.lblDescOpzione1 = New System.Windows.Forms.Label()
        Me.lblDispositiviUtilizzati = New System.Windows.Forms.Label()
        Me.lblDispositiviLicenza = New System.Windows.Forms.Label()
        Me.gbOpzioni = New Landador.Controlli.GroupBoxEx()
        Me.lblOpzione2 = New System.Windows.Forms.Label()
        Me.lblDescOpzione2 = New System.Windows.Forms.Label()
        Me.lblDescOpzione3 = New System.Windows.Forms.Label()
        Me.lblOpzione3 = New System.Windows.Forms.Label()
        Me.pnlNome = New System.Windows.Forms.Panel()
        Me.pnlPunti = New System.Windows.Forms.Panel()
        Me.pnlLicenza = New System.Windows.Forms.Panel()
        Me.gbOpzioni.SuspendLayout()
        Me.pnlNome.SuspendLayout()
        Me.pnlPunti.SuspendLayout()
        Me.pnlLicenza.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnChiudi
        '
        resources.ApplyResources(Me.btnChiudi, "btnChiudi")
        Me.btnChiudi.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnChiudi.Name = "btnChiudi"
        '
        'lblNome
        '
        resources.ApplyResources(Me.lblNome, "lblNome")
        Me.lblNome.Name = "lblNome"
        '
        'lblUser
        '
        Me.lblUser.BackColor = System.Drawing.SystemColors.Window
        Me.lblUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblUser, "lblUser")
        Me.lblUser.Name = "lblUser"
        '
        'lblPunti
        '
        Me.lblPunti.BackColor = System.Drawing.SystemColors.Window
        Me.lblPunti.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblPunti, "lblPunti")
        Me.lblPunti.Name = "lblPunti"
        '
        'lblPuntiLicenza
        '
        resources.ApplyResources(Me.lblPuntiLicenza, "lblPuntiLicenza")
        Me.lblPuntiLicenza.Name = "lblPuntiLicenza"
        '
        'lblPuntiApp
        '
        Me.lblPuntiApp.BackColor = System.Drawing.SystemColors.Window
        Me.lblPuntiApp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblPuntiApp, "lblPuntiApp")
        Me.lblPuntiApp.Name = "lblPuntiApp"
        '
        'lblPuntiUtilizzati
        '
        resources.ApplyResources(Me.lblPuntiUtilizzati, "lblPuntiUtilizzati")
        Me.lblPuntiUtilizzati.Name = "lblPuntiUtilizzati"
        '
        'lblVersioneApp
        '
        Me.lblVersioneApp.BackColor = System.Drawing.SystemColors.Window
        Me.lblVersioneApp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblVersioneApp, "lblVersioneApp")
        Me.lblVersioneApp.Name = "lblVersioneApp"
        '
        'lblVerApp
        '
        resources.ApplyResources(Me.lblVerApp, "lblVerApp")
        Me.lblVerApp.Name = "lblVerApp"
        '
        'lblVersioneMax
        '
        Me.lblVersioneMax.BackColor = System.Drawing.SystemColors.Window
        Me.lblVersioneMax.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblVersioneMax, "lblVersioneMax")
        Me.lblVersioneMax.Name = "lblVersioneMax"
        '
        'lblVersioneMaxLbl
        '
        resources.ApplyResources(Me.lblVersioneMaxLbl, "lblVersioneMaxLbl")
        Me.lblVersioneMaxLbl.Name = "lblVersioneMaxLbl"
        '
        'btnTipoLicenza
        '
        resources.ApplyResources(Me.btnTipoLicenza, "btnTipoLicenza")
        Me.btnTipoLicenza.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btnTipoLicenza.Name = "btnTipoLicenza"
        '
        'lblOpzione0
        '
        Me.lblOpzione0.BackColor = System.Drawing.SystemColors.Window
        Me.lblOpzione0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblOpzione0, "lblOpzione0")
        Me.lblOpzione0.Name = "lblOpzione0"
        '
        'lblDescOpzione0
        '
        resources.ApplyResources(Me.lblDescOpzione0, "lblDescOpzione0")
        Me.lblDescOpzione0.Name = "lblDescOpzione0"
        '
        'lblOpzione1
        '
        Me.lblOpzione1.BackColor = System.Drawing.SystemColors.Window
        Me.lblOpzione1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblOpzione1, "lblOpzione1")
        Me.lblOpzione1.Name = "lblOpzione1"
        '
        'lblDescOpzione1
        '
        resources.ApplyResources(Me.lblDescOpzione1, "lblDescOpzione1")
        Me.lblDescOpzione1.Name = "lblDescOpzione1"
        '
        'lblDispositiviUtilizzati
        '
        resources.ApplyResources(Me.lblDispositiviUtilizzati, "lblDispositiviUtilizzati")
        Me.lblDispositiviUtilizzati.Name = "lblDispositiviUtilizzati"
        '
        'lblDispositiviLicenza
        '
        resources.ApplyResources(Me.lblDispositiviLicenza, "lblDispositiviLicenza")
        Me.lblDispositiviLicenza.Name = "lblDispositiviLicenza"
        '
        'gbOpzioni
        '
        resources.ApplyResources(Me.gbOpzioni, "gbOpzioni")
        Me.gbOpzioni.Controls.Add(Me.lblOpzione2)
        Me.gbOpzioni.Controls.Add(Me.lblDescOpzione2)
        Me.gbOpzioni.Controls.Add(Me.lblDescOpzione3)
        Me.gbOpzioni.Controls.Add(Me.lblOpzione3)
        Me.gbOpzioni.Controls.Add(Me.lblOpzione0)
        Me.gbOpzioni.Controls.Add(Me.lblDescOpzione0)
        Me.gbOpzioni.Controls.Add(Me.lblDescOpzione1)
        Me.gbOpzioni.Controls.Add(Me.lblOpzione1)
        Me.gbOpzioni.Name = "gbOpzioni"
        Me.gbOpzioni.TabStop = False
        '
        'lblOpzione2
        '
        Me.lblOpzione2.BackColor = System.Drawing.SystemColors.Window
        Me.lblOpzione2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblOpzione2, "lblOpzione2")
        Me.lblOpzione2.Name = "lblOpzione2"
        '
        'lblDescOpzione2
        '
        resources.ApplyResources(Me.lblDescOpzione2, "lblDescOpzione2")
        Me.lblDescOpzione2.Name = "lblDescOpzione2"
        '
        'lblDescOpzione3
        '
        resources.ApplyResources(Me.lblDescOpzione3, "lblDescOpzione3")
        Me.lblDescOpzione3.Name = "lblDescOpzione3"
        '
        'lblOpzione3
        '
        Me.lblOpzione3.BackColor = System.Drawing.SystemColors.Window
        Me.lblOpzione3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblOpzione3, "lblOpzione3")
        Me.lblOpzione3.Name = "lblOpzione3"
        '
        'pnlNome
        '
        Me.pnlNome.Controls.Add(Me.lblUser)
        Me.pnlNome.Controls.Add(Me.lblNome)
        resources.ApplyResources(Me.pnlNome, "pnlNome")
        Me.pnlNome.Name = "pnlNome"
        '
        'pnlPunti
        '
        Me.pnlPunti.Controls.Add(Me.lblPuntiApp)
        Me.pnlPunti.Controls.Add(Me.lblPuntiLicenza)
        Me.pnlPunti.Controls.Add(Me.lblPunti)
        Me.pnlPunti.Controls.Add(Me.lblPuntiUtilizzati)
        resources.ApplyResources(Me.pnlPunti, "pnlPunti")
        Me.pnlPunti.Name = "pnlPunti"
        '
        'pnlLicenza
        '
        Me.pnlLicenza.Controls.Add(Me.lblVersioneMax)
        Me.pnlLicenza.Controls.Add(Me.lblVersioneMaxLbl)
        Me.pnlLicenza.Controls.Add(Me.lblVerApp)
        Me.pnlLicenza.Controls.Add(Me.lblVersioneApp)
        Me.pnlLicenza.Controls.Add(Me.lblDispositiviUtilizzati)
        Me.pnlLicenza.Controls.Add(Me.lblDispositiviLicenza)
        resources.ApplyResources(Me.pnlLicenza, "pnlLicenza")
        Me.pnlLicenza.Name = "pnlLicenza"
        '
        'frmRegMx
        '
        Me.AcceptButton = Me.btnChiudi
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnTipoLicenza
        Me.Controls.Add(Me.gbOpzioni)
        Me.Controls.Add(Me.btnTipoLicenza)
        Me.Controls.Add(Me.btnChiudi)
        Me.Controls.Add(Me.pnlLicenza)
        Me.Controls.Add(Me.pnlPunti)
        Me.Controls.Add(Me.pnlNome)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegMx"
        Me.ShowInTaskbar = False
        Me.Tag = "Licenza.htm"
        Me.gbOpzioni.ResumeLayout(False)
        Me.pnlNome.ResumeLayout(False)
        Me.pnlPunti.ResumeLayout(False)
        Me.pnlLicenza.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblVersioneMax As System.Windows.Forms.Label
    Friend WithEvents gbOpzioni As Landador.Controlli.GroupBoxEx
    Friend WithEvents lblOpzione2 As System.Windows.Forms.Label
    Friend WithEvents lblDescOpzione2 As System.Windows.Forms.Label
    Friend WithEvents lblDescOpzione3 As System.Windows.Forms.Label
    Friend WithEvents lblOpzione3 As System.Windows.Forms.Label
    Friend WithEvents pnlNome As System.Windows.Forms.Panel
    Friend WithEvents pnlPunti As System.Windows.Forms.Panel
    Friend WithEvents pnlLicenza As System.Windows.Forms.Panel
End Class
End Namespace
