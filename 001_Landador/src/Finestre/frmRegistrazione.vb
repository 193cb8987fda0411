' Shows the software registration dialog. On load it lays out labels for the assembly's enabled
' options and fills in the installation code and the stored registration code. It then simulates a
' Register click, so the status shown matches the saved code. The Register handler passes the code
' to the license object, shows points, maximum version, option states and a coloured status
' message, and saves both codes to the license file. The option label lists built on load are
' shared with that handler, so they must exist before it runs.
Imports Landador.Extensions
Namespace Finestre
Friend Class frmRegistrazione
	''' <summary>
	''' Set by the caller; when True, the device-count labels replace the points labels in the same
	''' positions.
	''' </summary>
	Private mIsDeviceLicense as Boolean = False
	Private mLandadorApplication As LandadorApplication
	''' <summary>
	''' Parallel lists filled on load, where entry n of each holds the nth enabled option rather
	''' than option number n.
	''' </summary>
	Private mLblDescOpzione As List(Of Label)
	Private mLblOpzione As List(Of Label)

	Public Sub New(ma As Landador.LandadorApplication, isDeviceLicense as Boolean)
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		mLandadorApplication = ma
		mIsDeviceLicense = isDeviceLicense
	End Sub
	Private Sub rendering()
		' Requires Owner to be set; the owner's colour is copied only when it differs from the
		' default control colour, otherwise this form keeps its own colour.
		If Owner.BackColor <> SystemColors.Control Then BackColor = Owner.BackColor
	End Sub
	Private Sub frm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		Icon = AssemblyVersion.Icon
		'sfondo analogo al parent
		rendering()
		btnTipoLicenza.Visible = mLandadorApplication.IsHardwareLicense
		' Both lists must be built before btnRegistra.PerformClick below, because the click
		' handler indexes mLblOpzione.
		mLblDescOpzione = Utils.ControlUtils.GetControlList(Of Label)(gbOpzioni, lblDescOpzione0)
		mLblOpzione = Utils.ControlUtils.GetControlList(Of Label)(gbOpzioni, lblOpzione0)
		'controlli sulla visualizzazione dei punti per il licenziamento
		If AssemblyVersion.NoLicensePoint Then
			lblPuntiLicenza.Visible = False
			lblPuntiUtilizzati.Visible = False
			lblPunti.Visible = False
			lblPuntiApp.Visible = False
		End If
		Dim i As Integer
		Dim multiLabelIndex As Integer
		If mIsDeviceLicense Then
			lblPuntiLicenza.Visible = False
			lblPuntiUtilizzati.Visible = False
			lblDispositiviLicenza.Visible = True
			lblDispositiviUtilizzati.Visible = True
			With lblPuntiLicenza
				' The device labels take the exact bounds of the hidden points labels, so they
				' appear in the same slots.
				lblDispositiviLicenza.SetBounds(.Left, .Top, .Width, .Height)
			End With
			With lblPuntiUtilizzati
				lblDispositiviUtilizzati.SetBounds(.Left, .Top, .Width, .Height)
			End With
		End If

		With mLandadorApplication.License.LSW
			txtCodiceInstallazione.Text = .InstallationCode
			txtCodiceRegistrazione.Text = .RegistrationCode
		End With
		lblPuntiApp.Text = mLandadorApplication.PuntiApp.ToString
		lblVersioneApp.Text = Configurazione.App.VersioneMaggiore.ToString & "." & Configurazione.App.VersioneMinore.ToString("00")
		' Runs the registration handler with the stored code, so the dialog opens showing the
		' current license status and also rewrites the license file.
		btnRegistra.PerformClick()
		multiLabelIndex = 0
		' Enabled options are packed into consecutive labels: with only options 0 and 2 enabled,
		' option 2 is shown in label 1.
		For i = 0 To 3
			If AssemblyVersion.OptionEnabled(i) Then
				mLblDescOpzione(multiLabelIndex).Text = AssemblyVersion.OptionName(i)
				mLblDescOpzione(multiLabelIndex).Visible = True
				mLblOpzione(multiLabelIndex).Visible = True
				multiLabelIndex += 1
			End If
		Next i
		' With no enabled options the group is hidden and the form shrinks, and Exit Sub skips the
		' smaller adjustment below.
		If multiLabelIndex = 0 Then
			gbOpzioni.Visible = False
			Height -= 72
			Exit Sub
		End If
		' One or two enabled options shrink both the form and the group by 24 pixels.
		If multiLabelIndex < 3 Then
			Height -= 24
			gbOpzioni.Height -= 24
		End If
	End Sub
	Private Sub btnCopia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopia.Click
		Clipboard.SetDataObject(txtCodiceInstallazione.Text)
	End Sub

	Private Sub btnAppuntiFrom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAppuntiFrom.Click
		txtCodiceRegistrazione.Text = Clipboard.GetText()
	End Sub
	Private Sub btnRegistra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegistra.Click
		Dim i As Integer
		Dim licenzaAttiva as Boolean = True
		Dim tipoLicenza as String = String.Empty
		With mLandadorApplication.License.LSW
			.Register(txtCodiceRegistrazione.Text)
			If .IsLicenced Then
				' A point count of zero is shown as unlimited.
				If .Punti = 0 Then
					lblPunti.Text = Risorse.TestiCommon.PuntiIllimitati
				Else
					lblPunti.Text = .Punti.ToString()
				End If
				Dim multiLabelIndex as Integer = 0
				For i = 0 To 3
					If AssemblyVersion.OptionEnabled(i) Then
						If .IsOptionPresent(i) Then
							mLblOpzione(multiLabelIndex).Text = Risorse.TestiComuni.Abilitato
						Else
							mLblOpzione(multiLabelIndex).Text = Risorse.TestiComuni.Disabilitato
						End If
						multiLabelIndex += 1
					End If
				Next i
				lblVersioneMax.Text = .MajorVersionMax.ToString & "." & .MinorVersionMax.ToString("00")
				Select Case .LicenceType
					Case LicenzaSW.LicenceTypeEnum.Corporate
						tipoLicenza = Risorse.TestiCommon.LicenzaCorporate
					Case Else
						tipoLicenza = Risorse.TestiCommon.Licenza
				End Select
				' Versions are compared as major*1000+minor: a license for 3.05 gives 3005, which
				' is below 3010 for app version 3.10, so demo mode is reported and the status
				' turns red.
				If .MajorVersionMax * 1000 + .MinorVersionMax < Configurazione.App.VersioneMaggiore * 1000 + Configurazione.App.VersioneMinore Then
					tipoLicenza = Risorse.TestiCommon.RegistrazioneError3 & vbCrLf & Risorse.TestiCommon.strDemoMode
					licenzaAttiva = False
				Else
					tipoLicenza = String.Concat(tipoLicenza, Risorse.TestiCommon.StrLic.FormatWith(.MajorVersionMax.ToString & "." & .MinorVersionMax.ToString().PadLeft(2, "0"c)))
					If .LicenzaTemporanea Then
						tipoLicenza &= vbCrLf
						' A temporary license is limited by operating hours when that count is
						' above zero, otherwise by its expiry date.
						If .OreFunzionamento > 0 Then
							If .OreFunzionamento = 1 Then
								tipoLicenza = String.Concat(tipoLicenza, Risorse.TestiCommon.OreFunzionamento.FormatWith(.OreFunzionamento.ToString, Risorse.TestiCommon.Ora))
							Else
								tipoLicenza = String.Concat(tipoLicenza, Risorse.TestiCommon.OreFunzionamento.FormatWith(.OreFunzionamento.ToString, Risorse.TestiCommon.Ore))
							End If
						Else
							tipoLicenza = String.Concat(tipoLicenza, Risorse.TestiCommon.ScadenzaLicenza, .Scadenza.ToLongDateString)
							' The license stays active until one full day after Scadenza has
							' passed.
							If Now > .Scadenza.AddDays(1) Then
								licenzaAttiva = False
							End If
						End If
					End If
				End If
			Else
				licenzaAttiva = False
				lblPunti.Text = "***"
				lblVersioneMax.Text = "**.**"
				' Indexes labels 0 to 3 directly, so mLblOpzione must hold at least four labels
				' here.
				For i = 0 To 3
					mLblOpzione(i).Text = Risorse.TestiComuni.Disabilitato
				Next i
				tipoLicenza = String.Concat(Risorse.TestiCommon.RegistrazioneError, vbCrLf, Risorse.TestiCommon.strDemoMode)
			End If
		End With
		lblLicenceType.Text = tipoLicenza
		If licenzaAttiva Then 
			lblLicenceType.ForeColor = System.Drawing.Color.Blue 
		Else 
			lblLicenceType.ForeColor = System.Drawing.Color.Red 
		End If
		' Both codes are written back whether or not registration succeeded; a save failure is
		' logged instead of being raised.
		With mLandadorApplication.License.LicenseSetting
			.InstallationCode = mLandadorApplication.License.LSW.InstallationCode
			.RegistrationCode = mLandadorApplication.License.LSW.RegistrationCode
			Try
				.Save(Configurazione.App.FileLicenza)
			Catch ex As Exception
				mLandadorApplication.Logger.WriteException(ex.Message, True)
			End Try
		End With
	End Sub

	Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		With mLandadorApplication
			.HTMLHelp.VisualizzaTopic(.HelpPrefix + Tag.ToString, Nothing)
		End With
	End Sub

	Private Sub btnTipoLicenza_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTipoLicenza.Click
		'il click di questo bottone serve come reset del tipo licenza
		'cioè disattiva la marca di licenza hardware
		With mLandadorApplication.License
			.LicenseSetting.SoftwareLicense = False
			.LicenseSetting.Save(mLandadorApplication.FileLicenza)
		End With
		' Setting DialogResult closes the dialog, when shown modally, with Cancel right after the
		' reset is saved.
		DialogResult = DialogResult.Cancel
	End Sub
	Private Sub txtCodiceRegistrazione_Enter(sender As Object, e As System.EventArgs) Handles txtCodiceRegistrazione.Enter
		' Selecting all on focus lets a typed or pasted code replace the old one.
		With DirectCast(sender, TextBox)
			.SelectAll()
		End With
	End Sub
End Class
End Namespace
