Imports Landador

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
End Class
