Imports Landador
Imports Landador.Driver
Imports Landador.DriverIO
Imports Landador.Finestre


''' <summary>Project files, connections, devices and the edit commands, run from the main window.</summary>
Public Class ProjectTests
    ''' <summary>
    ''' Every test class uses this one application object, so the constructor resets its settings
    ''' before each test rather than relying on an earlier test's state.
    ''' </summary>
    Private ReadOnly mApp As LandadorApplication = modMain.LandadorApplication
    Private ReadOnly mMain As frmMain

    ''' <summary>A main window shown on an empty project (no last project, no start).</summary>
    Public Sub New()
        InitAlone()
        ' These are set after InitAlone and before Show, so they already hold when the window
        ' loads and shows the empty project.
        mApp.Setting.CaricaUltimaConf = False
        mApp.Setting.Avviato = False
        mApp.Setting.AvviaRidotto = False
        mMain = mApp.FormMain
        mMain.Show()
        ' Lets the window's load and any queued messages run before a test acts on its controls.
        Application.DoEvents()
    End Sub

    ''' <summary>The tree as text: "Conn(Disp,Disp)|Conn()".</summary>
    Private Function Albero() As String
        ' Reads only two levels: connections and their devices. A connection without devices gives
        ' "Name()", and an empty tree gives "", which the round-trip test checks after File > New.
        Return String.Join("|", mMain.TV.Nodes.Cast(Of TreeNode).Select(Function(c) c.Text & "(" & String.Join(",", c.Nodes.Cast(Of TreeNode).Select(Function(d) d.Text)) & ")"))
    End Function

    ''' <summary>
    ''' Puts every stored field of each connection and device into one string, so a save-and-reopen
    ''' can be checked with a single Assert.Equal. The last device field is True only when the
    ''' device points back at the connection that holds it. A connection with no devices ends in ":"
    ''' with nothing after it.
    ''' </summary>
    Private Function Descrivi(p As Project) As String
        Return String.Join(";", p.Connessioni.Select(Function(c) String.Join(",", c.Name, c.TipoConnessione, c.HostRemoto, c.PortaRemota, c.PortaCOM, c.BaudRate, c.DataBits, c.StopBits, c.Parity, c.WatchTime, c.Delay, c.Description) &
            ":" & String.Join("/", c.Dispositivi.Select(Function(d) String.Join(",", d.Name, d.Indirizzo, d.IndirizzoGruppo, d.Retries, d.Timeout, d.WatchTime, d.Attivo, d.Description, d.Connessione Is c)))))
    End Function

    ''' <summary>Opens a file as File > Recent projects does.</summary>
    Private Sub ApriDaRecenti(file As String)
        ' Replacing the recent list and then clicking its first entry opens the file the way the
        ' menu does.
        mMain.FileRecenti = New List(Of String) From {file}
        mMain.msFileProgettiRecenti.DropDownItems(0).PerformClick()
    End Sub

    ''' <summary>
    ''' Shows the connection dialog over the main window with only the name filled in, so the caller
    ''' decides whether to press OK.
    ''' </summary>
    Private Function NuovaConnessione(nome As String) As frmConnessioni
        Dim f As New frmConnessioni(mApp)
        f.Show(mMain)
        f.txtNome.Text = nome
        Return f
    End Function

    <Fact>
    Public Sub SavedProjectReopensFromTheRecentList()
        ' Builds one connection of each type with two devices. Each field differs by i or j, so a
        ' field swapped or lost on load changes the description. Only the j = 1 device is active.
        Dim tipi = {TipiConnessione.ConnTCP, TipiConnessione.ConnUDP, TipiConnessione.ConnCOM}
        For i = 0 To 2
            Dim c As New Connessione With {.Name = "C" & i, .TipoConnessione = tipi(i), .HostRemoto = "127.0.0.1", .PortaRemota = 4104 + i, .PortaCOM = 3, .BaudRate = 19200, .DataBits = 7, .StopBits = StopBitEnum.Two, .Parity = ParityEnum.Even, .WatchTime = 20 + i, .Delay = 5, .Description = "line " & i}
            mApp.Progetto.Connessioni.Add(c)
            For j = 1 To 2
                c.Dispositivi.Add(New Dispositivo With {.Name = "F" & i & j, .Indirizzo = j, .IndirizzoGruppo = 10 + i, .Retries = j, .Timeout = 500 * j, .WatchTime = 40, .Attivo = j = 1, .Description = "fan"})
            Next
        Next
        ' Taken before File > New, so the comparison after reopening proves that every field came
        ' back from the file.
        Dim atteso = Descrivi(mApp.Progetto)
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "round-trip.mosX")
        mApp.Progetto.Save(file)

        mMain.msFileNuovo.PerformClick()
        ' The tree must be empty here; otherwise the tree checked after reopening could still be
        ' the old one.
        Assert.Equal("", Albero())
        ApriDaRecenti(file)

        Assert.Equal(atteso, Descrivi(mApp.Progetto))
        Assert.Equal("C0(F01,F02)|C1(F11,F12)|C2(F21,F22)", Albero())
        ' Row counts include one header row: four rows for three connections, and three rows for a
        ' connection's two devices.
        Assert.Equal(4, mMain.grdConnessioni.Rows.Count)
        Assert.Equal(3, mMain.grdDisp.Rows.Count)
        Assert.Same(mApp.Progetto.Connessioni, mApp.Progetto.Connessioni(1).Parent)
        Assert.EndsWith(file, mMain.Text)
    End Sub

    <Fact>
    Public Sub LegacyMosFileOpens()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "legacy.mos")
        ' An older key=value layout with sections per connection and per device. Some keys are
        ' left out on purpose.
        IO.File.WriteAllText(file, String.Join(vbCrLf,
            "[General]", "Version=" & Configurazione.App.VersioneMaggiore & "." & Configurazione.App.VersioneMinore, "AppName=" & Configurazione.App.Assembly, "NumConn=2",
            "[Connessione0]", "Name=Bus", "ConnType=0", "COMPort=3", "BaudRate=19200", "DataBits=8", "StopBits=2", "Parity=2", "WatchTime=15", "Delay=20", "Desc=roof", "NumDisp=1",
            "[Dispositivo0-0]", "Name=Fan7", "Address=7", "GroupAddress=2", "Retries=5", "Timeout=800", "WatchTime=60", "Active=0", "Desc=north", "NumVar=16",
            "[Connessione1]", "Name=Net", "ConnType=2", "RemotePort=4104", "RemoteHost=127.0.0.1", "NumDisp=0"))

        ApriDaRecenti(file)

        ' Missing keys come back with the loader's values. Bus has no RemoteHost or RemotePort, so
        ' it reads Server and 502. Net has no serial keys, so it reads 1, 38400, 8, One, None, 30
        ' and 0. ConnType 0 and 2 map to ConnCOM and ConnUDP, and Active=0 maps to False.
        Assert.Equal("Bus,ConnCOM,Server,502,3,19200,8,Two,Even,15,20,roof:Fan7,7,2,5,800,60,False,north,True;Net,ConnUDP,127.0.0.1,4104,1,38400,8,One,None,30,0,:", Descrivi(mApp.Progetto))
        Assert.Equal("Bus(Fan7)|Net()", Albero())
        ' Opening a file, even one with gaps, does not count as a change.
        Assert.False(mApp.Modificato)
    End Sub

    ''' <summary>A legacy .mos project that cannot be written is reported and stays modified.</summary>
    <Fact>
    Public Sub FailedLegacySaveKeepsTheProjectModified()
        ' A folder of its own lets the test delete it later without touching other files.
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "legacy-" & System.Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(dir)
        Dim file = IO.Path.Combine(dir, "legacy.mos")
        IO.File.WriteAllText(file, String.Join(vbCrLf, "[General]", "Version=" & Configurazione.App.VersioneMaggiore & "." & Configurazione.App.VersioneMinore, "AppName=" & Configurazione.App.Assembly, "NumConn=0"))
        ApriDaRecenti(file)
        NuovaConnessione("Bus").btnOK.PerformClick()
        Assert.True(mApp.Modificato)
        ' Once its folder is gone, the open file's path can no longer be written, so the save
        ' below fails.
        IO.Directory.Delete(dir, True)
        Dim reported As Boolean
        ' Assert.True(reported) runs right after the click, so the report is handled during the
        ' click. This timer runs on the same message loop, finds the box by its title and closes
        ' it, which lets the click return.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text = "OPC Server CALVEREN")
                               If box Is Nothing Then Return
                               t.Stop()
                               reported = True
                               box.Close()
                           End Sub
        t.Start()

        mMain.msFileSalva.PerformClick()

        Assert.True(reported)
        Assert.True(mApp.Modificato)
    End Sub

    <Fact>
    Public Sub AddDevicesAddsThemAtConsecutiveAddresses()
        mApp.Progetto.Connessioni.Add(New Connessione With {.Name = "Bus"})
        mApp.Progetto.Connessioni(0).Dispositivi.Add(New Dispositivo With {.Name = "Disp30", .Indirizzo = 1})
        ' Saving and reopening first gives a project loaded from a file, with Disp30 at address 1.
        ApriDaRecenti(SalvaProgetto())
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.OfType(Of frmAggiungiDispositivi).FirstOrDefault()
                               If f Is Nothing Then Return
                               t.Stop()
                               ' Asks for three devices starting at address 30 in group 4.
                               f.nudNumero.Value = 3
                               f.nudIndirizzo.Value = 30
                               f.nudGruppo.Value = 4
                               f.btnOK.PerformClick()
                           End Sub
        t.Start()

        mMain.msAddDispositiviWiz.PerformClick()

        ' Two fit below the last bus address (31); the first name is taken, so it moves on.
        Assert.Equal("Bus(Disp30,Disp31,Disp32)", Albero())
        ' Skip(1) leaves out Disp30, the device that was there before.
        Dim nuovi = mApp.Progetto.Connessioni(0).Dispositivi.Skip(1)
        Assert.Equal({30, 31}, nuovi.Select(Function(d) d.Indirizzo))
        Assert.All(nuovi, Sub(d)
                              Assert.Equal(4, d.IndirizzoGruppo)
                              Assert.True(d.Attivo)
                              ' Each added device gets the full set of 16 variables, the same
                              ' count as NumVar in the legacy file.
                              Assert.Equal(16, d.Variabili.Count)
                          End Sub)
        Assert.True(mApp.Modificato)
        ' A modified project shows a trailing asterisk in the title.
        Assert.EndsWith("*", mMain.Text)
    End Sub

    Private Function SalvaProgetto() As String
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "devices.mosX")
        mApp.Progetto.Save(file)
        Return file
    End Function

    <Fact>
    Public Sub RenamedConnectionDeletedAndMadeAgainTakesDevices()
        NuovaConnessione("T1").btnOK.PerformClick()
        Dim nodo = CType(mMain.TV.Nodes(0), NodoConnessione)
        Dim d As New frmDispositivi(mApp, nodo)
        d.Show(mMain)
        d.txtNome.Text = "F1"
        d.btnOK.PerformClick()

        Dim p As New frmConnessioni(mApp, nodo)
        p.Show(mMain)
        p.txtNome.Text = "T.2"
        ' A dot in the name keeps OK disabled.
        Assert.False(p.btnOK.Enabled)
        p.txtNome.Text = "T2"
        p.btnOK.PerformClick()
        ' The tree is made the active control so that Edit > Delete acts on the selected
        ' connection, as in the device-deletion test.
        mMain.ActiveControl = mMain.TV
        mMain.TV.SelectedNode = mMain.TV.Nodes(0)
        mMain.msEditElimina.PerformClick()

        Dim n = NuovaConnessione("T1")
        n.btnOK.PerformClick()
        d = New frmDispositivi(mApp, CType(mMain.TV.Nodes(0), NodoConnessione))
        d.Show(mMain)
        d.txtNome.Text = "F1"
        d.btnOK.PerformClick()

        ' Neither the deleted T2 nor its device leaves anything behind that blocks reusing the
        ' names T1 and F1.
        Assert.Equal("T1(F1)", Albero())
    End Sub

    ''' <summary>Opens, from the recent list, a saved project whose connection Bus holds devices F1 and F2.</summary>
    Private Sub ApriBusConF1F2()
        mApp.Progetto.Connessioni.Add(New Connessione With {.Name = "Bus"})
        For Each n In {"F1", "F2"}
            mApp.Progetto.Connessioni(0).Dispositivi.Add(New Dispositivo With {.Name = n})
        Next
        ApriDaRecenti(SalvaProgetto())
    End Sub

    <Fact>
    Public Sub DeletingTheSelectedDeviceLeavesItsConnectionInTheGrids()
        ApriBusConF1F2()
        mMain.ActiveControl = mMain.TV
        ' Selects F2, the second device of Bus.
        mMain.TV.SelectedNode = mMain.TV.Nodes(0).Nodes(1)

        mMain.msEditElimina.PerformClick()

        Assert.Equal("Bus(F1)", Albero())
        ' After the delete, the selection moves up to the device's connection. The grids then show
        ' that connection: a header plus F1, and F1's 16 variables.
        Assert.Same(mMain.TV.Nodes(0), mMain.TV.SelectedNode)
        Assert.Equal(2, mMain.grdDisp.Rows.Count)
        Assert.Equal(1 + 16, mMain.grdVariabili.Rows.Count)
    End Sub

    <Fact>
    Public Sub VariableRowPastTheShorterListStopsOnItsLastRow()
        ApriBusConF1F2()
        mMain.TabControl.SelectedTab = mMain.tpVariabili
        ' With the connection selected, the grid lists both devices' variables. Row 32 (1 + 16 +
        ' 15) is F2's last variable.
        mMain.TV.SelectedNode = mMain.TV.Nodes(0)
        mMain.grdVariabili.Row = 1 + 16 + 15

        mMain.TV.SelectedNode = mMain.TV.Nodes(0).Nodes(0)

        ' Selecting F1 leaves 17 rows, so row 32 no longer exists and the current row is clamped
        ' to 16, the last data row.
        Assert.Equal(1 + 16, mMain.grdVariabili.Rows.Count)
        Assert.Equal(16, mMain.grdVariabili.Row)
    End Sub
End Class
