Imports System.IO
Imports System.Net.Sockets
Imports Landador
Imports Landador.Driver
Imports Landador.Finestre
Imports Microsoft.Win32

''' <summary>A line client of the OPC stand-in (stubs/WtOPCSvr), on the port that OPCServer.runsettings gives the run.</summary>
Public Class OpcClient
    Implements IDisposable
    Private ReadOnly mTcp As New TcpClient("127.0.0.1", CInt(Environment.GetEnvironmentVariable("WTOPCSVR_PORT")))
    Private ReadOnly mIn As New StreamReader(mTcp.GetStream())
    Private ReadOnly mOut As New StreamWriter(mTcp.GetStream()) With {.AutoFlush = True}

    ''' <summary>Sends a command and returns its reply (OK... or ERR...); lines before it go to lines.</summary>
    Public Function Ask(command As String, Optional lines As List(Of String) = Nothing) As String
        mOut.WriteLine(command)
        Do
            Dim l = mIn.ReadLine()
            If l.StartsWith("OK") OrElse l.StartsWith("ERR") Then Return l
            lines?.Add(l)
        Loop
    End Function

    ''' <summary>The value a READ gives, if its quality is good.</summary>
    Public Function Read(tag As String) As String
        Dim r = Ask("READ " & tag).Split({" "c}, 4)
        Return If(r(0) = "OK" AndAlso r(1) = CStr(Quality.Good), r(3), Nothing)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mTcp.Close()
    End Sub
End Class

''' <summary>The OPC server of the main window against the fan stand-in and a client of the OPC stand-in.</summary>
Public Class OpcTests
    Implements IClassFixture(Of FanBus)
    Private ReadOnly mBus As FanBus

    Public Sub New(bus As FanBus)
        mBus = bus
    End Sub

    ''' <summary>A project of one connection and one fan publishes the root tags, the connection's, the fan's properties and one tag per variable; after Start the values are the fan's and the client is counted.</summary>
    <Fact>
    Public Sub MadeProjectPublishesItsTagTree()
        Dim d = DriverTests.Start(TipiConnessione.ConnTCP, mBus.Port, 1)
        Try
            Using c As New OpcClient
                Dim tags As New List(Of String)
                c.Ask("LIST", tags)
                Assert.Subset(tags.ToHashSet(), {"IsRunning", "ProjectName", "LicenseTags", "UsedTags", "ClientConnected"}.ToHashSet())
                Assert.Equal({"ConnTCP.Refresh", "ConnTCP.GroupAddress", "ConnTCP.SendCommand", "ConnTCP.SetPercSpeed", "ConnTCP.IsOn",
                              "ConnTCP.Fan1.Property.Refresh", "ConnTCP.Fan1.Property.ReadRequests", "ConnTCP.Fan1.Property.ReadErrors",
                              "ConnTCP.Fan1.Property.WriteRequests", "ConnTCP.Fan1.Property.WriteErrors", "ConnTCP.Fan1.Property.Disabled"},
                             tags.Where(Function(t) t.StartsWith("ConnTCP.")).Take(11))
                Assert.Equal(d.Variabili.Select(Function(v) "ConnTCP.Fan1." & v.Name), tags.Where(Function(t) t.StartsWith("ConnTCP.")).Skip(11))
                Assert.True(DriverTests.WaitFor(Function() c.Read("ConnTCP.Fan1.nMax") = "1500" AndAlso c.Read("ConnTCP.Fan1.SerialNumber") = "210001"), "no values of the fan")
                ' The root tags hold the values of the run's first window (the native server keeps a name once made), so the count is read from the server's variable.
                Assert.True(DriverTests.WaitFor(Function() CInt(modMain.LandadorApplication.ServerOPC.VariableClientConnected.Value) = 1), "client not counted")
            End Using
        Finally
            DriverTests.Stop(d)
        End Try
    End Sub

    ''' <summary>While the driver runs, a client's write to a variable tag goes to the fan, whose speed the client then reads; stopped, the write is refused.</summary>
    <Fact>
    Public Sub ClientWriteReachesTheFan()
        Dim d = DriverTests.Start(TipiConnessione.ConnTCP, mBus.Port, 2)
        Try
            Using c As New OpcClient
                Assert.True(DriverTests.WaitFor(Function() c.Read("ConnTCP.Fan2.ActualSpeed") = "0"), "no value of the fan")
                Assert.Equal("OK", c.Ask("WRITE ConnTCP.Fan2.SetTargetValue 50"))
                Assert.True(DriverTests.WaitFor(Function() mBus.Lines.Any(Function(l) l.EndsWith("fan 2/1 SetTargetSpeed = 128"))), "not written to the fan")
                Assert.True(DriverTests.WaitFor(Function() CInt(c.Read("ConnTCP.Fan2.ActualSpeed")) > 0), "speed not read back")
                modMain.LandadorApplication.FormMain.msStop.PerformClick()
                Assert.StartsWith("ERR", c.Ask("WRITE ConnTCP.Fan2.SetTargetValue 20"))
            End Using
        Finally
            DriverTests.Stop(d)
        End Try
    End Sub

    ''' <summary>Closing the window with a client connected asks the client to leave; to one that stays the window asks after the closing time, as the project's options (frmOpzioni) leave closing with clients off.</summary>
    <Fact>
    Public Sub ClosingWithAClientConnectedAsks()
        Dim f = DriverTests.MainWindow(), app = modMain.LandadorApplication
        app.Progetto.OpzioniProgetto.CloseWithClientConnected = False
        Using c As New OpcClient
            c.Ask("STATUS")
            Dim asked As Boolean, lines As New List(Of String)
            Dim t As New Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   Dim box = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text = Risorse.TestiCommon.strOPCServer3)
                                   If box Is Nothing Then Return
                                   t.Stop()
                                   asked = True
                                   box.Close() ' not Yes
                               End Sub
            t.Start()
            f.Close()
            c.Ask("STATUS", lines)
            Assert.Equal({"SHUTDOWN"}, lines)
            Assert.True(DriverTests.WaitFor(Function() asked, 8), "not asked")
            Assert.False(f.IsDisposed)
            Assert.False(app.Chiusura)
        End Using
    End Sub

    ''' <summary>Tools > OPC options: a new server rate goes to the project and to the running OPC server.</summary>
    <Fact>
    Public Sub OptionsSetTheServerRate()
        Dim f As New frmOpzioniOPC(modMain.LandadorApplication)
        f.Show(DriverTests.MainWindow())
        f.txtServerRate.Value = 250
        f.NavigationBar.btnOK.PerformClick()
        Assert.Equal(250, modMain.LandadorApplication.Progetto.OpzioniProgetto.OPCServerRate)
        Using c As New OpcClient
            Assert.Equal("250", c.Ask("STATUS").Split(" "c)(3))
        End Using
    End Sub

    ''' <summary>Tools > OPC options, driver stopped and no client: an administrator registers the server in the registry (CLSID, ProgID, AppID) and unregisters it; for anyone else the buttons are off.</summary>
    <Fact>
    Public Sub OptionsRegisterAndUnregisterTheServer()
        Const guid = "{AEF8E442-24F3-498e-B705-77A198F0D5BD}"
        Dim f As New frmOpzioniOPC(modMain.LandadorApplication)
        f.Show(DriverTests.MainWindow())
        If Not Utils.UserUtils.IsAdministrator Then
            Assert.False(f.btnRegistryAdd.Enabled)
            Return
        End If
        Dim root = Registry.ClassesRoot
        f.btnRegistryAdd.PerformClick()
        Dim progId = CStr(root.OpenSubKey($"CLSID\{guid}\ProgID").GetValue(""))
        Assert.Equal(guid, root.OpenSubKey(progId & "\CLSID").GetValue(""))
        Assert.Equal(Configurazione.App.Path, root.OpenSubKey($"CLSID\{guid}\LocalServer32").GetValue(""))
        Assert.Equal(guid, root.OpenSubKey("AppID\" & CStr(root.OpenSubKey($"CLSID\{guid}").GetValue(""))).GetValue("AppID"))
        Assert.Equal(1, root.OpenSubKey("AppID\" & guid).GetValue("AuthenticationLevel"))

        f.btnRegistryRemove.PerformClick()
        Assert.Null(root.OpenSubKey("CLSID\" & guid))
        Assert.Null(root.OpenSubKey(progId))
        Assert.Null(root.OpenSubKey("AppID\" & guid))
        f.Close()
    End Sub
End Class
