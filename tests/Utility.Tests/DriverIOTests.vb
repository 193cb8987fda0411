Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Landador.DriverIO

Public Class DriverIOTests
    ''' <summary>Waits for the first DataReceived of conn after act runs.</summary>
    Private Shared Function Received(ByVal conn As ConnectionBase, ByVal act As Action) As Byte()
        Dim got As Byte() = Nothing
        Dim done As New ManualResetEventSlim
        ' The handler is attached before act runs, so a reply that arrives while act is still
        ' running is still caught; got is written before done is set, so it holds the bytes once
        ' Wait returns.
        AddHandler conn.DataReceived, Sub(s, e)
                                          got = e.Bytes
                                          done.Set()
                                      End Sub
        act()
        ' The 5-second wait turns a lost reply into a failed assertion instead of a hung test.
        Assert.True(done.Wait(5000), "no data received")
        Return got
    End Function

    ''' <summary>Connects tcp to listener on a free local port; returns the accepted peer.</summary>
    Private Shared Function ConnectTcp(ByVal tcp As TCP, ByVal listener As TcpListener) As TcpClient
        ' The listener was built on port 0, so only after Start does LocalEndpoint give the port
        ' the system chose.
        listener.Start()
        Dim connected As New ManualResetEventSlim
        ' Connected is hooked before Connect so an event raised during Connect is not missed.
        AddHandler tcp.Connected, Sub(s, e) connected.Set()
        tcp.Connect("127.0.0.1", CType(listener.LocalEndpoint, IPEndPoint).Port, 0, 0, 0, StopBitEnum.One, ParityEnum.None)
        ' The TCP handshake completes in the listener's backlog, so Connect can finish before this
        ' accept takes the peer.
        Dim peer = listener.AcceptTcpClient()
        Assert.True(connected.Wait(5000))
        Return peer
    End Function

    <Fact>
    Public Sub TcpSendsAndReceives()
        ' Port 0 lets the system pick a free loopback port, which ConnectTcp reads back.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        Dim tcp As New TCP(Nothing)
        tcp.SetTimeout(3000)
        Using peer = ConnectTcp(tcp, listener)
            Dim stream = peer.GetStream
            ' Receive is called before the peer writes 9 and 8, so the reply reaches a pending
            ' receive and surfaces through DataReceived.
            Dim reply = Received(tcp, Sub()
                                          Assert.True(tcp.Send(New Byte() {1, 2, 3}))
                                          tcp.Receive()
                                          Dim buf(2) As Byte
                                          stream.Read(buf, 0, 3)
                                          Assert.Equal(New Byte() {1, 2, 3}, buf)
                                          stream.Write(New Byte() {9, 8}, 0, 2)
                                      End Sub)
            Assert.Equal(New Byte() {9, 8}, reply)
        End Using
        ' The peer is already disposed by the Using block when tcp disconnects.
        tcp.Disconnect()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub TcpRaisesNoTimeoutAfterConnecting()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        Dim tcp As New TCP(Nothing)
        ' A 300 timeout against the 1000 wait below means more than three timeout periods pass on
        ' an idle connection, so a timer running with no request pending would fire.
        tcp.SetTimeout(300)
        Dim timedOut As New ManualResetEventSlim
        AddHandler tcp.TimeOut, Sub(s, e) timedOut.Set()
        Using peer = ConnectTcp(tcp, listener)
            Assert.False(timedOut.Wait(1000), "timeout raised with no request pending")
        End Using
        tcp.Disconnect()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub TcpSendsWhileUnreadBytesWait()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        Dim tcp As New TCP(Nothing)
        tcp.SetTimeout(3000)
        Using peer = ConnectTcp(tcp, listener)
            Dim stream = peer.GetStream
            ' The peer sends one byte that tcp never reads and waits 200 ms so it has arrived;
            ' Send must still succeed and deliver its three bytes with that byte waiting.
            stream.Write(New Byte() {7}, 0, 1)
            Thread.Sleep(200)
            Assert.True(tcp.Send(New Byte() {1, 2, 3}))
            Dim buf(2) As Byte
            stream.Read(buf, 0, 3)
            Assert.Equal(New Byte() {1, 2, 3}, buf)
        End Using
        tcp.Disconnect()
        listener.Stop()
    End Sub

    <Fact>
    Public Sub UdpSendsAndReceives()
        ' Binding the peer to port 0 picks a free loopback port, read back on the next line.
        Using peer As New UdpClient(New IPEndPoint(IPAddress.Loopback, 0))
            Dim port As Integer = CType(peer.Client.LocalEndPoint, IPEndPoint).Port
            Dim udp As New UDP(Nothing)
            udp.SetTimeout(3000)
            udp.Connect("127.0.0.1", port, 0, 0, 0, StopBitEnum.One, ParityEnum.None)
            Dim reply = Received(udp, Sub()
                                          ' peer.Receive fills from with udp's endpoint, so the
                                          ' one-byte reply goes back to the port udp sends from.
                                          udp.SendAndReceive(New Byte() {5, 6})
                                          Dim from As IPEndPoint = Nothing
                                          Assert.Equal(New Byte() {5, 6}, peer.Receive(from))
                                          peer.Send(New Byte() {7}, 1, from)
                                      End Sub)
            Assert.Equal(New Byte() {7}, reply)
            udp.Disconnect()
        End Using
    End Sub

    <Fact>
    Public Sub Com2OverPtyPair()
        ' A fresh GUID-named folder keeps the pty link names of separate runs apart.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "utiltest-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim a As String = Path.Combine(dir, "a"), b As String = Path.Combine(dir, "b")
        ' socat links two pseudo-terminals at a and b, so bytes written on one come out of the
        ' other; raw and echo=0 pass bytes unchanged and without echo.
        Using socat = Process.Start(New ProcessStartInfo("socat", $"pty,raw,echo=0,link={a} pty,raw,echo=0,link={b}") With {.UseShellExecute = False})
            Dim t0 = DateTime.Now
            ' Polls every 50 ms for up to 5 seconds until both links exist.
            While Not (IO.File.Exists(a) AndAlso IO.File.Exists(b)) AndAlso (DateTime.Now - t0).TotalSeconds < 5
                Thread.Sleep(50)
            End While
            Thread.Sleep(500) ' socat makes the ptys raw just after it links them
            Try
                ' The port number 41 given to ConnectSync below is paired with the variable COM41
                ' set here to pty a.
                Environment.SetEnvironmentVariable("COM41", a)
                Dim com As New COM2(Nothing)
                com.SetTimeout(2000)
                com.ConnectSync("", 0, 41, 9600, 8, StopBitEnum.One, ParityEnum.None)
                ' One stream reads b and another writes it; a buffer size of 1 turns off
                ' FileStream buffering, so bytes move on each call.
                Using other As New FileStream(b, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1),
                      otherOut As New FileStream(b, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
                    com.SendSync(New Byte() {&H15, &H21, 1})
                    Dim buf(2) As Byte
                    Dim n As Integer = 0
                    ' A pty read can return fewer bytes than asked, so reads repeat until all 3
                    ' are in.
                    While n < 3
                        n += other.Read(buf, n, 3 - n)
                    End While
                    Assert.Equal(New Byte() {&H15, &H21, 1}, buf)
                    otherOut.Write(New Byte() {&H35, 2}, 0, 2)
                    otherOut.Flush()
                    Assert.Equal(New Byte() {&H35, 2}, com.ReceiveSync())
                End Using
                com.DisconnectSync()
                ' Nothing is written to b after reconnecting, so ReceiveSync must end in
                ' IOTimeoutException once the 2000 timeout passes.
                Assert.Throws(Of IOTimeoutException)(Sub()
                                                         com.ConnectSync("", 0, 41, 9600, 8, StopBitEnum.One, ParityEnum.None)
                                                         com.ReceiveSync()
                                                     End Sub)
                com.DisconnectSync()
            Finally
                ' socat is killed in Finally so it does not outlive a failing assertion.
                socat.Kill()
            End Try
        End Using
    End Sub
End Class
