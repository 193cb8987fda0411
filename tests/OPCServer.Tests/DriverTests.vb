Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Landador
Imports Landador.Driver
Imports Landador.Finestre

''' <summary>The fan stand-in (stubs/FanSim) on a free TCP/UDP port of 127.0.0.1 and on one end of a socat pty pair; COM47 names the other end.</summary>
Public Class FanBus
    Implements IDisposable
    Public ReadOnly Port As Integer
    Private ReadOnly mSocat, mSim As Process

    ''' <summary>What the stand-in printed: one line a frame it took.</summary>
    Public ReadOnly Lines As New Concurrent.ConcurrentQueue(Of String)

    Public Sub New()
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start() : Port = CType(l.LocalEndpoint, IPEndPoint).Port : l.Stop()
        Dim dir = Path.Combine(Path.GetTempPath(), "fanbus-" & System.Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        mSocat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={dir}/sim pty,raw,echo=0,link={dir}/app") With {.UseShellExecute = False})
        While Not File.Exists($"{dir}/app") AndAlso Not mSocat.HasExited : Thread.Sleep(50) : End While
        Thread.Sleep(500) ' socat makes the ptys raw just after it links them
        Environment.SetEnvironmentVariable("COM47", $"{dir}/app")
        mSim = Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "FanSim.exe")}"" --tcp {Port} --udp {Port} --serial {dir}/sim --fans 1,2,3") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        AddHandler mSim.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then Lines.Enqueue(e.Data)
        mSim.BeginOutputReadLine()
        While Lines.IsEmpty AndAlso Not mSim.HasExited : Thread.Sleep(50) : End While ' listening
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each p In {mSim, mSocat}
            If Not p.HasExited Then p.Kill()
        Next
    End Sub
End Class

Public Class DriverTests
    Implements IClassFixture(Of FanBus)
    Private ReadOnly mBus As FanBus

    Public Sub New(bus As FanBus)
        mBus = bus
    End Sub

    ''' <summary>Pumps the window's messages until done holds or seconds pass.</summary>
    Friend Shared Function WaitFor(done As Func(Of Boolean), Optional seconds As Double = 10) As Boolean
        Dim t0 = DateTime.Now
        While Not done() AndAlso (DateTime.Now - t0).TotalSeconds < seconds
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return done()
    End Function

    Friend Shared Function MainWindow() As frmMain
        Dim app = modMain.LandadorApplication
        If app.FormMain Is Nothing OrElse app.FormMain.IsDisposed Then InitAlone()
        app.Modificato = False ' else a window not shown yet asks to save an earlier test's project when it loads
        app.FormMain.Show()
        Return app.FormMain
    End Function

    ''' <summary>Puts a project of one connection with the fan address:1 in the main window, shows the fan's variables and starts the driver.</summary>
    Friend Shared Function Start(kind As TipiConnessione, port As Integer, address As Integer) As Dispositivo
        Dim f = MainWindow()
        Dim conn As New Connessione With {.Name = kind.ToString, .TipoConnessione = kind, .HostRemoto = "127.0.0.1", .PortaRemota = port,
                                          .PortaCOM = 47, .BaudRate = 9600, .DataBits = 8, .WatchTime = 1}
        Dim d As New Dispositivo With {.Name = "Fan" & address, .Indirizzo = address, .IndirizzoGruppo = 1, .Attivo = True}
        conn.Dispositivi.Add(d)
        modMain.LandadorApplication.Progetto.Connessioni.Add(conn)
        Dim node As New NodoConnessione(conn) ' as the window builds its tree
        node.Nodes.Add(New NodoDispositivo(d))
        f.TV.Nodes.Add(node)
        f.TV.SelectedNode = node.Nodes(0)
        f.msStart.PerformClick()
        Return d
    End Function

    ''' <summary>Stop in the main window; the connection leaves the project.</summary>
    Friend Shared Sub [Stop](d As Dispositivo)
        Dim f = modMain.LandadorApplication.FormMain
        f.msStop.PerformClick()
        modMain.LandadorApplication.Progetto.Connessioni.Remove(d.Connessione)
        f.TV.Nodes.Clear()
    End Sub

    ''' <summary>Types text into the new-value column of the variable's row in the variables grid.</summary>
    Private Shared Sub WriteInGrid(v As Variabile, text As String)
        Dim g = modMain.LandadorApplication.FormMain.grdVariabili
        g.SetData(Enumerable.Range(1, g.Rows.Count - 1).First(Function(r) g.Rows(r).DataSource Is v), 4, text)
    End Sub

    ''' <summary>Started from the main window, one connection polls a fan of the stand-in; a speed written in the variables grid reaches the fan and reads back, the counters count; after Stop no frame reaches the fan.</summary>
    <Theory>
    <InlineData(TipiConnessione.ConnTCP, 1)>
    <InlineData(TipiConnessione.ConnUDP, 2)>
    <InlineData(TipiConnessione.ConnCOM, 3)>
    Public Sub PollsAFanAndWritesItsSpeed(kind As TipiConnessione, fan As Integer)
        Dim d = Start(kind, mBus.Port, fan)
        Try
            Dim speed = d.GetVariabile(CStr(VariabiliEnum.ActualSpeed)), target = d.GetVariabile(CStr(VariabiliEnum.SetTargetValue))
            Assert.True(WaitFor(Function() speed.Status = StatoEnum.Connesso AndAlso target.Status = StatoEnum.Connesso), "no values read")
            Assert.Equal(1500S, d.GetVariabile(CStr(VariabiliEnum.nMax)).Value)
            Assert.Equal(0S, speed.Value)
            WriteInGrid(target, "50")
            Assert.True(WaitFor(Function() CShort(target.Value) = 50S AndAlso CShort(speed.Value) > 0S), "speed not written")
            Assert.Contains(mBus.Lines, Function(l) l.EndsWith($"fan {fan}/1 SetTargetSpeed = 128"))
            Assert.Equal(1UI, d.CounterWriteRequests)
            Assert.True(d.CounterReadRequests > 5UI)
            Assert.Equal(0UI, d.CounterReadErrors)
        Finally
            [Stop](d)
        End Try
        WaitFor(Function() False, 0.2) ' a reply on its way
        Dim frames = mBus.Lines.Count
        WaitFor(Function() False, 1.5) ' past the connection's WatchTime
        Assert.Equal(frames, mBus.Lines.Count)
        Assert.Equal(StatoEnum.Disconnesso, d.Status)
    End Sub

    ''' <summary>A polled fan that is disabled shows none of its variables as connected.</summary>
    <Fact>
    Public Sub DisabledFanShowsNoConnectedVariable()
        Dim d = Start(TipiConnessione.ConnTCP, mBus.Port, 1)
        Try
            Assert.True(WaitFor(Function() d.Variabili.Any(Function(v) v.Status = StatoEnum.Connesso)), "no values read")
            d.Attivo = False
            Assert.DoesNotContain(d.Variabili, Function(v) v.Status = StatoEnum.Connesso)
        Finally
            [Stop](d)
        End Try
    End Sub

    ''' <summary>A fan that does not answer (the stand-in has no fan 9) times out after its retry: a read error and the device in error; after WatchTime it is polled again.</summary>
    <Fact>
    Public Sub SilentFanTimesOutAndIsPolledAgain()
        Dim d = Start(TipiConnessione.ConnTCP, mBus.Port, 9)
        d.Timeout = 200 : d.Retries = 1 : d.WatchTime = 1 ' before the first request, which waits for the window's messages
        Try
            Assert.True(WaitFor(Function() d.CounterReadErrors = 1UI AndAlso d.Status = StatoEnum.Errore), "no timeout")
            Assert.Contains(Risorse.TestiCommon.ConnessioneTimeOut2, modMain.LandadorApplication.Logger.LogControlText)
            Assert.True(WaitFor(Function() d.CounterReadErrors = 2UI), "not polled again")
            Assert.Equal(2UI, d.CounterReadRequests) ' a retry is no new request
        Finally
            [Stop](d)
        End Try
    End Sub

    ''' <summary>The protocol's frame: header by data count, address with the function code in the top bits, group, data and the complemented XOR checksum.</summary>
    <Fact>
    Public Sub FrameCarriesItsChecksum()
        Assert.Equal(New Byte() {&H55, &HC3, 1, 29, 128, &HF5}, DriverProtocollo.GetCommand(DriverProtocollo.CodiciFunzione.Write, 3, 1, 29, 128))
        Assert.Equal(New Byte() {&H15, &H23, 2, &HCB}, DriverProtocollo.GetCommand(DriverProtocollo.CodiciFunzione.GetActualSpeed, 3, 2, 0, 0))
    End Sub

    ''' <summary>A reply with a wrong checksum is refused: the variable it would set goes to error and the log tells a checksum error.</summary>
    <Fact>
    Public Sub ReplyWithBadChecksumIsRefused()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim fan As New Thread(Sub()
                                  Using c = listener.AcceptTcpClient(), s = c.GetStream()
                                      Dim frame(15) As Byte
                                      While s.Read(frame, 0, frame.Length) > 0
                                          Dim reply() As Byte = {&H35, frame(1), frame(2), 7, 0}
                                          reply(4) = CommonFunctions.CheckSumXor(reply, 4) Xor CByte(1)
                                          s.Write(reply, 0, reply.Length)
                                      End While
                                  End Using
                              End Sub) With {.IsBackground = True}
        fan.Start()
        Dim d = Start(TipiConnessione.ConnTCP, CType(listener.LocalEndpoint, IPEndPoint).Port, 1)
        Try
            Dim locked = d.GetVariabile(CStr(VariabiliEnum.LockedMotor))
            Assert.True(WaitFor(Function() locked.Status = StatoEnum.Errore), "reply taken")
            Assert.DoesNotContain(d.Variabili, Function(v) v.Status = StatoEnum.Connesso)
            Assert.Contains(Risorse.TestiCommon.ComErrorCRC, modMain.LandadorApplication.Logger.LogControlText)
        Finally
            [Stop](d)
            listener.Stop()
        End Try
    End Sub

    ''' <summary>Tools > Simulation: Start opens no link, and a value written in the grid, also to a variable the fan only reads, shows at once.</summary>
    <Fact>
    Public Sub SimulationRunsWithoutDevice()
        Dim f = MainWindow()
        f.msStrumentiSimulation.PerformClick()
        Dim d = Start(TipiConnessione.ConnTCP, 1, 1)
        Try
            Dim speed = d.GetVariabile(CStr(VariabiliEnum.ActualSpeed))
            Assert.Equal(StatoEnum.Connesso, speed.Status)
            WriteInGrid(speed, "700")
            Assert.Equal(700.0, speed.Value)
            Assert.Equal(0UI, d.CounterReadRequests)
        Finally
            [Stop](d)
            f.msStrumentiSimulation.PerformClick()
        End Try
    End Sub
End Class
