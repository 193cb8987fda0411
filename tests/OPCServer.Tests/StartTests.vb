Imports Landador
Imports Landador.Driver

Friend Module TestWindows
    ''' <summary>
    ''' The window start (LandadorApplication.Init) with the windows of earlier tests gone: they are
    ''' disposed, not closed, so none of them saves its menu states when a later window exits; and
    ''' the new window, when it loads, does not ask to save an earlier test's project.
    ''' </summary>
    Friend Sub InitAlone()
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        modMain.LandadorApplication.Init(True, True)
        modMain.LandadorApplication.Modificato = False
    End Sub
End Module

Public Class StartTests
    ''' <summary>The start of the window (LandadorApplication.Init) builds the main window with its texts and its log.</summary>
    <Fact>
    Public Sub InitBuildsTheMainWindow()
        Dim app = modMain.LandadorApplication
        InitAlone()
        Dim f = app.FormMain
        Assert.Equal({"&File", "&Edit", "&Add", "&Tools", "&Start", "S&top", "&Help"}, f.mnuStrip.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text))
        Assert.Equal("E&xit", f.msFileEsci.Text)
        Assert.Equal("Connection", f.tsConnessione.Text)
        Assert.Equal({"Connections", "Devices", "Variables", "Log"}, f.TabControl.TabPages.Cast(Of TabPage).Select(Function(p) p.Text))
        Assert.Equal(DockStyle.Fill, f.TV.Dock)
        Assert.Equal("TipoConnessione", f.grdConnessioni.Cols(2).Name)
        Assert.Equal(6, f.grdDisp.Cols.Count)
        Assert.Equal("LastReadTime", f.grdVariabili.Cols(5).Name)
        app.Logger.WriteInfo("started")
        Assert.Contains("started", app.Logger.LogControlText)
        Assert.Same(f.ctlLogger, app.Logger.LogControl)
    End Sub

    ''' <summary>Every device gets the fan bus: commands in ComandiEnum order with their area, variables keyed by VariabiliEnum.</summary>
    <Fact>
    Public Sub DeviceIsBuiltFromTheFanBusDefinition()
        modMain.LandadorApplication.Config.Load()
        Dim d As New Dispositivo
        Assert.Equal(56, d.Comandi.Count)
        Assert.All([Enum].GetValues(GetType(ComandiEnum)).Cast(Of ComandiEnum), Sub(c) Assert.Equal(CInt(c), d.Comandi(c).Indirizzo))
        Assert.Equal(DriverProtocollo.ProtocolArea.ActualSpeed, d.Comandi(ComandiEnum.ActualSpeed).Tipo)
        Assert.Equal(DriverProtocollo.ProtocolArea.EEPROM, d.Comandi(ComandiEnum.RatingFactor).Tipo)
        Assert.Equal(DriverProtocollo.ProtocolArea.Status, d.Comandi(ComandiEnum.SetTargetValue).Tipo)
        Assert.True(d.Comandi.Where(Function(c) c.Update).All(Function(c) c.Attivo))
        Assert.Equal("nMax", d.GetVariabile(CStr(VariabiliEnum.nMax)).Name)
        Assert.IsType(Of UShort)(d.GetVariabile(CStr(VariabiliEnum.HoursOperated)).Value)
        Assert.True(d.GetVariabile(CStr(VariabiliEnum.SetTargetValue)).IsWritable)
    End Sub

    ''' <summary>This computer's installation code reads back (separators included) as the application, hardware ID and version it was made of.</summary>
    <Fact>
    Public Sub InstallationCodeReadsBack()
        Dim made As New InstallationCode("EBM", 2, 50)
        Dim read As New InstallationCode(made.InstallationCodeString)
        Assert.Contains("-", made.InstallationCodeString)
        Assert.Equal("EBM     ", read.ApplicationID)
        Assert.Equal(8, read.HardwareID.Length)
        Assert.Equal(2, read.MajorVersion)
        Assert.Equal(50, read.MinorVersion)
    End Sub
End Class
