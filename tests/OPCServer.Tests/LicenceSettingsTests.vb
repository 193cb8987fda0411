Imports System.Reflection
Imports Landador
Imports Landador.Finestre

' The tests share modMain.LandadorApplication, so they must not run side by side.

Public Class LicenceSettingsTests
    ''' <summary>Help > Registration: the dialog shows this computer's installation code and refuses a key made for none.</summary>
    <Fact>
    Public Sub RegistrationRefusesAWrongKey()
        Dim app = modMain.LandadorApplication
        InitAlone()
        Using f As New frmRegistrazione(app, False)
            f.Show(app.FormMain)
            Assert.Equal(New InstallationCode("", 0, 0).HardwareID, New InstallationCode(f.txtCodiceInstallazione.Text).HardwareID)
            f.txtCodiceRegistrazione.Text = "ABCD-EFGH-JKLM-NPQR-TUVW-XY01-2345-6789"
            f.btnRegistra.PerformClick()
            Assert.False(app.License.LSW.IsLicenced)
            Assert.False(app.License.LSW.CheckLicense(0))
            Assert.StartsWith(Risorse.TestiCommon.RegistrazioneError, f.lblLicenceType.Text)
        End Using
    End Sub

    ''' <summary>Unlicensed, the driver started from the menu (one simulated device) runs 30 licence ticks (minutes) and is stopped on the 31st.</summary>
    <Fact>
    Public Sub UnlicensedDriverStopsAtTheDemoLimit()
        Dim app = modMain.LandadorApplication
        InitAlone()
        app.InitTags()
        Dim tick = GetType(License).GetMethod("mTimerLicenza_Elapsed", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim conn As New Driver.Connessione
        conn.Dispositivi.Add(New Driver.Dispositivo)
        app.Progetto.Connessioni.Add(conn)
        app.FormMain.msStrumentiSimulation.PerformClick()
        Try
            app.FormMain.msStart.PerformClick()
            For i = 1 To 30
                tick.Invoke(app.License, {Nothing, EventArgs.Empty})
            Next
            Assert.True(app.DriverAvviato)
            tick.Invoke(app.License, {Nothing, EventArgs.Empty})
            Assert.False(app.DriverAvviato)
            Assert.Equal(0, app.VariableLicenseTags.Value)
            Assert.Equal(1, app.VariableUsedTags.Value)
            Assert.Contains(Risorse.TestiCommon.strDemoMode, app.Logger.LogControlText)
        Finally
            app.License.LicenseControl(False)
        End Try
    End Sub

    ''' <summary>Tools menu toggles, the language, the date format (Tools > Options) and the log options, saved when the window closes, come back in the next start's window.</summary>
    <Fact>
    Public Sub MenuSettingsSurviveARestart()
        Dim app = modMain.LandadorApplication
        IO.File.Delete(app.FileImpostazioni)
        InitAlone()
        Dim f = app.FormMain
        f.Show()
        For Each item In {f.msStrumentiExitWithNoClient, f.msStrumentiSimulation, f.msStrumentiItaliano}
            item.PerformClick()
        Next
        app.Logger.Impostazioni.OpzioniLogFile.Trace = False
        app.Progetto.OpzioniProgetto.DateTimeFormat.Index = 2
        DirectCast(f, ILandadorFormMain).UpdateDateTimeFormat()
        f.Close()

        InitAlone()
        f = app.FormMain
        f.Show()
        Try
            Assert.True(f.msStrumentiExitWithNoClient.Checked AndAlso f.msStrumentiSimulation.Checked AndAlso f.msStrumentiItaliano.Checked)
            Assert.False(f.msStrumentiAvvio.Checked OrElse f.msStrumentiInglese.Checked)
            Assert.Equal("it-IT", Threading.Thread.CurrentThread.CurrentUICulture.Name)
            Assert.Equal("S&trumenti", f.msStrumenti.Text)
            Assert.Equal("yyyy-MM-dd", app.Progetto.OpzioniProgetto.DateTimeFormat.Date)
            Assert.False(app.Logger.Impostazioni.OpzioniLogFile.Trace)
        Finally
            f.msStrumentiInglese.PerformClick()
            f.Close()
            IO.File.Delete(app.FileImpostazioni)
        End Try
    End Sub
End Class
