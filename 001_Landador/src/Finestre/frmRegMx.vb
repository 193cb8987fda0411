' A dialog that shows the current license's holder, points, maximum version and optional features
' next to the running application's points and version. It shrinks itself to drop rows that do not
' apply. The constructor only stores the application and the device-license flag, and the Load
' handler fills in everything. The license-type button saves a software-license setting to the
' license file and closes the dialog with Cancel.
Imports Landador.Controlli
Imports Landador.Utils

Namespace Finestre
Friend Class frmRegMx

    Private mIsDeviceLicense As Boolean = False
    Private mLandadorApplication As Landador.LandadorApplication
    Private mLblDescOpzione As List(Of System.Windows.Forms.Label)
    Private mLblOpzione As List(Of System.Windows.Forms.Label)

    Public Sub New(ma As Landador.LandadorApplication, isDeviceLicense As Boolean)

        ' Chiamata richiesta dalla finestra di progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        mLandadorApplication = ma
        mIsDeviceLicense = isDeviceLicense

    End Sub

    Private Sub rendering()
        ' The form must be shown with an owner, because Owner is read here. The owner's colour is
        ' copied only when it differs from the default control colour.
        If Me.Owner.BackColor <> SystemColors.Control Then
            Me.BackColor = Me.Owner.BackColor
        End If
    End Sub

    Private Sub frm_Load(sender As Object, e As System.EventArgs) Handles Me.Load

        Me.Icon = Landador.AssemblyVersion.Icon

        rendering()
        Me.btnTipoLicenza.Visible = mLandadorApplication.IsSoftwareLicense

        ' Later loops index both lists up to position 3, so each list needs at least four labels.
        Me.mLblDescOpzione = ControlUtils.GetControlList(Of System.Windows.Forms.Label)(Me.gbOpzioni, Me.lblDescOpzione0)
        Me.mLblOpzione = ControlUtils.GetControlList(Of System.Windows.Forms.Label)(Me.gbOpzioni, Me.lblOpzione0)

        If AssemblyVersion.NoLicensePoint = True Then
            pnlPunti.Visible = False
            Me.Height = Me.Height - pnlPunti.Height
        End If

        ' Device licenses put their labels exactly where the points labels were.
        If mIsDeviceLicense Then
            Me.lblPuntiLicenza.Visible = False
            Me.lblPuntiUtilizzati.Visible = False

            Me.lblDispositiviLicenza.Visible = True
            Me.lblDispositiviUtilizzati.Visible = True
            With Me.lblPuntiLicenza
                Me.lblDispositiviLicenza.SetBounds(.Left, .Top, .Width, .Height)
            End With
            With Me.lblPuntiUtilizzati
                Me.lblDispositiviUtilizzati.SetBounds(.Left, .Top, .Width, .Height)
            End With
        End If

        Dim j As Integer = 0

        ' Enabled options are packed into the first j rows in option order. For example, if
        ' options 0 and 2 are enabled, they fill rows 0 and 1.
        For i As Integer = 0 To 3

            If (Landador.AssemblyVersion.OptionEnabled(i)) Then

                Me.mLblDescOpzione(j).Text = Landador.AssemblyVersion.OptionName(i)

                Me.mLblDescOpzione(j).Visible = True
                Me.mLblOpzione(j).Visible = True
                j += 1

            End If

        Next

        ' Each unused option row is 24 pixels high. With j = 2 the form shrinks by 48, and with j
        ' = 0 another 24 goes with the hidden group box.
        Me.Height = Me.Height - 24 * (4 - j)

        If j = 0 Then
            Me.gbOpzioni.Visible = False
            Me.Height = Me.Height - 24
        End If

        Dim licMx As Landador.LicenzaMx = mLandadorApplication.License.LicMx
        If licMx.IsLicenced Then

            lblUser.Text = licMx.User
            ' Zero points means the license has no points limit.
            If licMx.Punti = 0 Then
                lblPunti.Text = Landador.Risorse.TestiCommon.PuntiIllimitati
            Else
                lblPunti.Text = licMx.Punti.ToString
            End If

            ' The minor version is padded to two digits, so 3 and 5 show as "3.05".
            lblVersioneMax.Text = licMx.MajorVersionMax.ToString() & "." & licMx.MinorVersionMax.ToString("00")

            Dim k As Integer = 0

            ' k follows the same packed order as j, so each status sits beside its option name.
            For i As Integer = 0 To 3

                If Landador.AssemblyVersion.OptionEnabled(i) Then

                    If licMx(i) = True Then
                        Me.mLblOpzione(k).Text = Landador.Risorse.TestiComuni.Abilitato
                    Else
                        Me.mLblOpzione(k).Text = Landador.Risorse.TestiComuni.Disabilitato
                    End If

                    k += 1

                End If

            Next
        Else
            Me.lblPunti.Text = "***"
            Me.lblUser.Text = "************"
            lblVersioneMax.Text = "**.**"
            For i As Integer = 0 To 3
                ' All four slots are set, including rows hidden earlier.
                Me.mLblOpzione(i).Text = Landador.Risorse.TestiComuni.Disabilitato
            Next
        End If

        lblPuntiApp.Text = mLandadorApplication.PuntiApp().ToString
        lblVersioneApp.Text = Landador.Configurazione.App.VersioneMaggiore.ToString() & "." & Landador.Configurazione.App.VersioneMinore.ToString("00")


    End Sub


    Private Sub btnTipoLicenza_Click(sender As Object, e As System.EventArgs) Handles btnTipoLicenza.Click
        Dim ls As Landador.LicenseSettings = mLandadorApplication.License.LicenseSetting
        ls.SoftwareLicense = True
        ls.Save(Landador.Configurazione.App.FileLicenza)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
End Namespace
