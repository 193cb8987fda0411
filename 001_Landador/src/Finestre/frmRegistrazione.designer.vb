Namespace Finestre
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistrazione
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
    Friend WithEvents lblCodiceInstallazione As System.Windows.Forms.Label
    Friend WithEvents txtCodiceInstallazione As System.Windows.Forms.TextBox
    Friend WithEvents btnCopia As Landador.Controlli.ButtonEx2
    Friend WithEvents lblCodiceRegistrazione As System.Windows.Forms.Label
    Friend WithEvents txtCodiceRegistrazione As System.Windows.Forms.TextBox
    Friend WithEvents btnRegistra As Landador.Controlli.ButtonEx2
    Friend WithEvents btnHelp As Landador.Controlli.ButtonEx2
    Friend WithEvents lblVersioneApp As System.Windows.Forms.Label
    Friend WithEvents lblVerApp As System.Windows.Forms.Label
    Friend WithEvents lblVersioneMax As System.Windows.Forms.Label
    Friend WithEvents lblVersioneMaxLbl As System.Windows.Forms.Label
    Friend WithEvents lblPuntiApp As System.Windows.Forms.Label
    Friend WithEvents lblPuntiUtilizzati As System.Windows.Forms.Label
    Friend WithEvents lblPunti As System.Windows.Forms.Label
    Friend WithEvents lblPuntiLicenza As System.Windows.Forms.Label
    Friend WithEvents lblLicenceType As System.Windows.Forms.Label
    Friend WithEvents lblOpzione0 As System.Windows.Forms.Label
    Friend WithEvents lblDescOpzione0 As System.Windows.Forms.Label
    Friend WithEvents btnAppuntiFrom As Landador.Controlli.ButtonEx2
    Friend WithEvents lblOpzione1 As System.Windows.Forms.Label
    Friend WithEvents lblDescOpzione1 As System.Windows.Forms.Label
    Friend WithEvents lblDispositiviUtilizzati As System.Windows.Forms.Label
    Friend WithEvents lblDispositiviLicenza As System.Windows.Forms.Label
    Friend WithEvents btnTipoLicenza As Landador.Controlli.ButtonEx2
    Friend WithEvents lblOpzione3 As Label
    Friend WithEvents lblDescOpzione3 As Label
    Friend WithEvents lblOpzione2 As Label
    Friend WithEvents lblDescOpzione2 As Label
    Friend WithEvents gbOpzioni As Landador.Controlli.GroupBoxEx

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistrazione))
        Me.btnChiudi = New Landador.Controlli.ButtonEx2()
        Me.lblCodiceInstallazione = New System.Windows.Forms.Label()
        Me.txtCodiceInstallazione = New System.Windows.Forms.TextBox()
        Me.btnCopia = New Landador.Controlli.ButtonEx2()
        Me.lblCodiceRegistrazione = New System.Windows.Forms.Label()
        Me.txtCodiceRegistrazione = New System.Windows.Forms.TextBox()
        Me.btnRegistra = New Landador.Controlli.ButtonEx2()
        Me.btnHelp = New Landador.Controlli.ButtonEx2()
        Me.btnTipoLicenza = New Landador.Controlli.ButtonEx2()
        Me.lblVersioneApp = New System.Windows.Forms.Label()
        Me.lblVerApp = New System.Windows.Forms.Label()
        Me.lblVersioneMax = New System.Windows.Forms.Label()
        Me.lblVersioneMaxLbl = New System.Windows.Forms.Label()
        Me.lblPuntiApp = New System.Windows.Forms.Label()
        Me.lblPuntiUtilizzati = New System.Windows.Forms.Label()
        Me.lblPunti = New System.Windows.Forms.Label()
        Me.lblPuntiLicenza = New System.Windows.Forms.Label()
        Me.lblLicenceType = New System.Windows.Forms.Label()
        Me.lblOpzione0 = New System.Windows.Forms.Label()
        Me.lblDescOpzione0 = New System.Windows.Forms.Label()
        Me.btnAppuntiFrom = New Landador.Controlli.ButtonEx2()
        Me.lblOpzione1 = New System.Windows.Forms.Label()
        Me.lblDescOpzione1 = New System.Windows.Forms.Label()
        Me.lblDispositiviUtilizzati = New System.Windows.Forms.Label()
        Me.lblDispositiviLicenza = New System.Windows.Forms.Label()
        Me.lblOpzione3 = New System.Windows.Forms.Label()
        Me.lblDescOpzione3 = New System.Windows.Forms.Label()
        Me.lblOpzione2 = New System.Windows.Forms.Label()
        Me.lblDescOpzione2 = New System.Windows.Forms.Label()
        Me.gbOpzioni = New Landador.Controlli.GroupBoxEx()
        Me.gbOpzioni.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnChiudi
        '
        resources.ApplyResources(Me.btnChiudi, "btnChiudi")
        Me.btnChiudi.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnChiudi.Name = "btnChiudi"
        '
        'lblCodiceInstallazione
        '
        resources.ApplyResources(Me.lblCodiceInstallazione, "lblCodiceInstallazione")
        Me.lblCodiceInstallazione.Name = "lblCodiceInstallazione"
        '
        'txtCodiceInstallazione
        '
        resources.ApplyResources(Me.txtCodiceInstallazione, "txtCodiceInstallazione")
        Me.txtCodiceInstallazione.BackColor = System.Drawing.SystemColors.Window
        Me.txtCodiceInstallazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCodiceInstallazione.Name = "txtCodiceInstallazione"
        Me.txtCodiceInstallazione.ReadOnly = True
        '
        'btnCopia
        '
        resources.ApplyResources(Me.btnCopia, "btnCopia")
        Me.btnCopia.Name = "btnCopia"
        '
        'lblCodiceRegistrazione
        '
        resources.ApplyResources(Me.lblCodiceRegistrazione, "lblCodiceRegistrazione")
        Me.lblCodiceRegistrazione.Name = "lblCodiceRegistrazione"
        '
        'txtCodiceRegistrazione
        '
        resources.ApplyResources(Me.txtCodiceRegistrazione, "txtCodiceRegistrazione")
        Me.txtCodiceRegistrazione.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtCodiceRegistrazione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCodiceRegistrazione.Name = "txtCodiceRegistrazione"
        '
        'btnRegistra
        '
        resources.ApplyResources(Me.btnRegistra, "btnRegistra")
        Me.btnRegistra.Name = "btnRegistra"
        '
        'btnHelp
        '
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.Name = "btnHelp"
        '
        'btnTipoLicenza
        '
        resources.ApplyResources(Me.btnTipoLicenza, "btnTipoLicenza")
        Me.btnTipoLicenza.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.btnTipoLicenza.Name = "btnTipoLicenza"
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
        'lblLicenceType
        '
        resources.ApplyResources(Me.lblLicenceType, "lblLicenceType")
        Me.lblLicenceType.BackColor = System.Drawing.SystemColors.Window
        Me.lblLicenceType.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLicenceType.Name = "lblLicenceType"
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
        'btnAppuntiFrom
        '
        resources.ApplyResources(Me.btnAppuntiFrom, "btnAppuntiFrom")
        Me.btnAppuntiFrom.Name = "btnAppuntiFrom"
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
        'lblOpzione3
        '
        Me.lblOpzione3.BackColor = System.Drawing.SystemColors.Window
        Me.lblOpzione3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblOpzione3, "lblOpzione3")
        Me.lblOpzione3.Name = "lblOpzione3"
        '
        'lblDescOpzione3
        '
        resources.ApplyResources(Me.lblDescOpzione3, "lblDescOpzione3")
        Me.lblDescOpzione3.Name = "lblDescOpzione3"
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
        'gbOpzioni
        '
        Me.gbOpzioni.Controls.Add(Me.lblOpzione0)
        Me.gbOpzioni.Controls.Add(Me.lblDescOpzione0)
        Me.gbOpzioni.Controls.Add(Me.lblOpzione3)
        Me.gbOpzioni.Controls.Add(Me.lblDescOpzione1)
        Me.gbOpzioni.Controls.Add(Me.lblDescOpzione3)
        Me.gbOpzioni.Controls.Add(Me.lblOpzione1)
        Me.gbOpzioni.Controls.Add(Me.lblOpzione2)
        Me.gbOpzioni.Controls.Add(Me.lblDescOpzione2)
        resources.ApplyResources(Me.gbOpzioni, "gbOpzioni")
        Me.gbOpzioni.Name = "gbOpzioni"
        Me.gbOpzioni.TabStop = False
        '
        'frmRegistrazione
        '
        Me.AcceptButton = Me.btnChiudi
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.btnTipoLicenza
        Me.Controls.Add(Me.gbOpzioni)
        Me.Controls.Add(Me.lblLicenceType)
        Me.Controls.Add(Me.btnAppuntiFrom)
        Me.Controls.Add(Me.lblVersioneApp)
        Me.Controls.Add(Me.lblVerApp)
        Me.Controls.Add(Me.lblVersioneMax)
        Me.Controls.Add(Me.lblVersioneMaxLbl)
        Me.Controls.Add(Me.lblPuntiApp)
        Me.Controls.Add(Me.lblPuntiUtilizzati)
        Me.Controls.Add(Me.lblPunti)
        Me.Controls.Add(Me.lblPuntiLicenza)
        Me.Controls.Add(Me.btnTipoLicenza)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.btnRegistra)
        Me.Controls.Add(Me.txtCodiceRegistrazione)
        Me.Controls.Add(Me.txtCodiceInstallazione)
        Me.Controls.Add(Me.lblCodiceRegistrazione)
        Me.Controls.Add(Me.btnCopia)
        Me.Controls.Add(Me.lblCodiceInstallazione)
        Me.Controls.Add(Me.btnChiudi)
        Me.Controls.Add(Me.lblDispositiviUtilizzati)
        Me.Controls.Add(Me.lblDispositiviLicenza)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistrazione"
        Me.ShowInTaskbar = False
        Me.Tag = "Licenza.htm"
        Me.gbOpzioni.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
