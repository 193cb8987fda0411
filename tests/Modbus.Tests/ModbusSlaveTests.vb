Imports System.ComponentModel
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Landador.Modbus

''' <summary>
''' A ModbusSlaves with one slave ("S1", unit 1) holding 100 coils, discrete inputs, input and
''' holding registers, asked by the test master on 127.0.0.1 or a socat pty pair.
''' </summary>
Public Class ModbusSlaveTests
    Implements IDisposable

    ''' <summary>
    ''' The collection under test; Dispose disconnects every slave in it before the master and socat
    ''' are closed.
    ''' </summary>
    Private ReadOnly mSlaves As New ModbusSlaves
    ''' <summary>
    ''' Start points the COM41 environment variable at the slave-side pty link, the same number as
    ''' SerialPort here.
    ''' </summary>
    Private ReadOnly mSlave As New ModbusSlave With {.Name = "S1", .DataBits = 8, .SerialPort = 41}
    ''' <summary>
    ''' Filled from the Log event under SyncLock, and read under the same lock by the tests, since
    ''' the slave may raise Log on its own threads.
    ''' </summary>
    Private ReadOnly mLog As New List(Of String)
    Private mMaster As ModbusMaster
    ''' <summary>
    ''' Set only for serial runs; Dispose uses its being Nothing to skip killing socat and deleting
    ''' the links.
    ''' </summary>
    Private mSocat As Process
    ''' <summary>
    ''' A unique temp path per test instance; socat creates it with suffix "s" for the slave's end
    ''' and "m" for the master's.
    ''' </summary>
    Private ReadOnly mLink As String = Path.Combine(Path.GetTempPath(), "mbslave-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        ' One area of 100 elements per data model, so Area can find each by type alone.
        For Each t In {DataModel.OutputCoils, DataModel.InputCoils, DataModel.InputRegisters, DataModel.HoldingRegisters}
            mSlave.MemoryAreas.Add(New MemoryArea With {.Name = t.ToString(), .Type = t, .Length = 100})
        Next
        mSlaves.Add(mSlave)
        AddHandler mSlaves.Log, Sub(s, e)
                                    SyncLock mLog
                                        mLog.Add(e.Message)
                                    End SyncLock
                                End Sub
    End Sub

    ''' <summary>
    ''' Returns the first area of that type, or Nothing if the slave has none.
    ''' </summary>
    Private Function Area(t As DataModel) As MemoryArea
        Return mSlave.MemoryAreas.Find(Function(a) a.Type = t)
    End Function

    ''' <summary>Starts the slave on a free port (or the pty pair) and opens the master.</summary>
    Private Sub Start(type As ConnectionType)
        ' Set by the first ConnectedChanged; the handler is attached before ConnectAll so the
        ' event cannot be missed.
        Dim up As New ManualResetEventSlim
        AddHandler mSlaves.ConnectedChanged, Sub(s, e) up.Set()
        ' Binding to port 0 makes the OS pick a free port; it is read and released, then reused
        ' for TCP or UDP alike.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        mSlave.LocalPort = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        If type = ConnectionType.Serial Then
            mSocat = Process.Start("socat", $"pty,raw,echo=0,link={mLink}s pty,raw,echo=0,link={mLink}m")
            Dim t0 = DateTime.Now
            ' Polls every 50 ms until both links exist or 5 s have passed.
            While Not (File.Exists(mLink & "s") AndAlso File.Exists(mLink & "m")) AndAlso (DateTime.Now - t0).TotalSeconds < 5
                Thread.Sleep(50)
            End While
            Environment.SetEnvironmentVariable("COM41", mLink & "s")
        End If
        mSlave.ConnectionType = type
        mSlaves.ConnectAll()
        ' Waits up to 5 s for the slave to report its connection change.
        Assert.True(up.Wait(5000))
        Assert.True(mSlave.IsConnected)
        Select Case type
            Case ConnectionType.TCP : mMaster = ModbusMaster.Tcp(mSlave.LocalPort)
            Case ConnectionType.UDP : mMaster = ModbusMaster.Udp(mSlave.LocalPort)
            ' Serial is the only other case, so the master opens the "m" end of the pair.
            Case Else : mMaster = ModbusMaster.Rtu(mLink & "m")
        End Select
    End Sub

    ''' <summary>
    ''' Disconnects the slave first, then closes the master; the early Return skips the pty cleanup
    ''' on TCP and UDP.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mSlaves.DisconnectAll()
        If mMaster IsNot Nothing Then mMaster.Dispose()
        If mSocat Is Nothing Then Return
        mSocat.Kill()
        File.Delete(mLink & "s")
        File.Delete(mLink & "m")
    End Sub

    <Fact>
    Public Sub ReadsCoilsAndDiscreteInputs()
        Start(ConnectionType.TCP)
        Area(DataModel.OutputCoils)(0) = True
        Area(DataModel.OutputCoils)(2) = True
        Area(DataModel.OutputCoils)(9) = True
        Area(DataModel.InputCoils)(1) = True

        ' Coils 0 and 2 give the first data byte 0x05, coil 9 is bit 1 of the second, so 10 coils
        ' need byte count 2.
        Assert.Equal(New Byte() {1, 1, 2, &H5, &H2}, mMaster.Request(1, 1, 0, 0, 0, 10))
        Assert.Equal(New Byte() {1, 2, 1, &H2}, mMaster.Request(1, 2, 0, 0, 0, 3))
        SyncLock mLog
            ' The logged frame is the first request: transaction 1, protocol 0, length 6, unit 1,
            ' function 1, start 0, count 10.
            Assert.Contains("Slave S1: <= 00-01-00-00-00-06-01-01-00-00-00-0A", mLog)
        End SyncLock
    End Sub

    <Fact>
    Public Sub ReadsHoldingAndInputRegistersWithSwaps()
        Start(ConnectionType.TCP)
        ' The expected bytes show each byte-order flag acting only on values stored after it is
        ' set, and the flags stay set.
        Dim hr = Area(DataModel.HoldingRegisters), ir = Area(DataModel.InputRegisters)
        hr.Int16(0) = -2
        hr.BigEndianWord = True
        hr.Int32(1) = &H10203
        hr.BigEndianDWord = True
        hr.Int64(3) = &H102030405060708L
        ir.Int32(0) = &H10203
        ir.BigEndianByte = True
        ir.UInt16(2) = &H102

        ' Seven registers, 14 bytes: -2 as FF FE; 0x00010203 with BigEndianWord as 0203 then 0001;
        ' the Int64 with both flags as its four words in reverse order, 0708 to 0102.
        Assert.Equal(New Byte() {1, 3, 14, &HFF, &HFE, 2, 3, 0, 1, 7, 8, 5, 6, 3, 4, 1, 2}, mMaster.Request(1, 3, 0, 0, 0, 7))
        ' Int32 stored before BigEndianByte reads 00 01 02 03; the UInt16 stored after it reads 02
        ' 01.
        Assert.Equal(New Byte() {1, 4, 6, 0, 1, 2, 3, 2, 1}, mMaster.Request(1, 4, 0, 0, 0, 3))
    End Sub

    <Fact>
    Public Sub WritesSingleCoilAndRegister()
        Start(ConnectionType.TCP)
        Dim v As New Variable With {.Name = "Speed", .DataType = ModbusSlaveDataType.TYPE_INT, .Address = 4}
        Area(DataModel.HoldingRegisters).Variables.Add(v)
        Dim changed As New List(Of Variable)
        AddHandler mSlaves.VariablesChanged, Sub(s, e) changed.AddRange(e.Variables)

        ' FF 00 turns coil 3 on, and the reply echoes the request.
        Assert.Equal(New Byte() {1, 5, 0, 3, &HFF, 0}, mMaster.Request(1, 5, 0, 3, &HFF, 0))
        Assert.True(Area(DataModel.OutputCoils)(3))
        Assert.Equal(New Byte() {1, 6, 0, 4, &H12, &H34}, mMaster.Request(1, 6, 0, 4, &H12, &H34))
        Assert.Equal(CShort(&H1234), v.Value)
        ' VariablesChanged reports exactly the one variable covering register 4.
        Assert.Equal({v}, changed)
    End Sub

    <Fact>
    Public Sub WritesMultipleCoilsAndRegistersUnlessVetoed()
        Start(ConnectionType.TCP)
        Dim coils = Area(DataModel.OutputCoils), hr = Area(DataModel.HoldingRegisters)

        ' Data 05 02 from start 1 sets coils 1 and 3 from the first byte and coil 10 from bit 1 of
        ' the second; coils 0, 2 and 11 stay off.
        Assert.Equal(New Byte() {1, 15, 0, 1, 0, 10}, mMaster.Request(1, 15, 0, 1, 0, 10, 2, &H5, &H2))
        Assert.Equal({False, True, False, True, False, False, False, False, False, False, True, False},
                     Enumerable.Range(0, 12).Select(Function(i) coils(i)))
        ' Four data bytes 00 07 FF F8 become registers 2 and 3 holding 7 and -8.
        Assert.Equal(New Byte() {1, 16, 0, 2, 0, 2}, mMaster.Request(1, 16, 0, 2, 0, 2, 4, 0, 7, &HFF, &HF8))
        Assert.Equal(7S, hr.Int16(2))
        Assert.Equal(-8S, hr.Int16(3))

        mSlave.IsWritePermitted = Function(a, start, n, b) start <> 50
        ' The veto yields exception 0x90, function 16 with the high bit, code 2, and register 50
        ' keeps 0.
        Assert.Equal(New Byte() {1, &H90, 2}, mMaster.Request(1, 16, 0, 50, 0, 1, 2, 0, 9))
        Assert.Equal(0S, hr.Int16(50))

        ' 100 registers, 200 data bytes, in one request each way.
        Dim words = Enumerable.Range(0, 100).SelectMany(Function(i) New Byte() {0, CByte(i)}).ToArray()
        ' The ADU is 207 bytes, which still fits the single length byte the master writes; the
        ' reply echoes start 0 and count 100.
        Assert.Equal(New Byte() {1, 16, 0, 0, 0, 100}, mMaster.Request(New Byte() {1, 16, 0, 0, 0, 100, 200}.Concat(words).ToArray()))
        Assert.Equal(New Byte() {1, 3, 200}.Concat(words), mMaster.Request(1, 3, 0, 0, 0, 100))
    End Sub

    <Fact>
    Public Sub AnswersExceptions()
        Start(ConnectionType.TCP)
        ' Function 7 is not served: exception 0x87, code 1.
        Assert.Equal(New Byte() {1, &H87, 1}, mMaster.Request(1, 7, 0, 0, 0, 1))
        ' 0xFF already has the high bit, so the exception function stays 0xFF.
        Assert.Equal(New Byte() {1, &HFF, 1}, mMaster.Request(1, &HFF, 0, 0, 0, 1))
        ' Registers 99 and 100 run past the 100-register area, giving code 2; so does a start of
        ' 0xFFFF.
        Assert.Equal(New Byte() {1, &H83, 2}, mMaster.Request(1, 3, 0, 99, 0, 2))
        Assert.Equal(New Byte() {1, &H83, 2}, mMaster.Request(1, 3, &HFF, &HFF, 0, 1))
        ' Unit 2 is not configured, yet it is answered with code 2 under its own unit number.
        Assert.Equal(New Byte() {2, &H83, 2}, mMaster.Request(2, 3, 0, 0, 0, 1))
        ' 126 is past both the area and the protocol's 125-register limit for function 3; code 3
        ' rather than 2 shows the count is checked first.
        Assert.Equal(New Byte() {1, &H83, 3}, mMaster.Request(1, 3, 0, 0, 0, 126))
    End Sub

    <Fact>
    Public Sub AnswersOverUdp()
        Start(ConnectionType.UDP)
        Area(DataModel.HoldingRegisters).Int16(0) = 5
        Assert.Equal(New Byte() {1, 3, 2, 0, 5}, mMaster.Request(1, 3, 0, 0, 0, 1))
    End Sub

    <Fact>
    Public Sub AnswersOverRtuAlsoAfterReopenAndIgnoresBadCrc()
        Start(ConnectionType.Serial)
        Area(DataModel.HoldingRegisters).Int16(0) = 5

        ' The protocol's own example frame: read 10 registers of unit 1, CRC C5 CD.
        Dim reply = mMaster.SendRaw(New Byte() {1, 3, 0, 0, 0, 10, &HC5, &HCD})
        ' Unit, function and byte count, 20 data bytes for 10 registers, then 2 CRC bytes: 25 in
        ' all.
        Assert.Equal(25, reply.Length)
        Assert.Equal(New Byte() {1, 3, 20, 0, 5}, reply.Take(5))
        Assert.Equal(New Byte() {1, 6, 0, 1, 0, 9}, mMaster.Request(1, 6, 0, 1, 0, 9))
        ' With the last CRC byte changed the slave stays silent, so SendRaw returns empty after
        ' its 2 s wait for a first byte.
        Assert.Empty(mMaster.SendRaw(New Byte() {1, 3, 0, 0, 0, 10, &HC5, &HCE}))
        Assert.Equal(New Byte() {1, 3, 2, 0, 5}, mMaster.Request(1, 3, 0, 0, 0, 1))
        SyncLock mLog
            Assert.Contains("Slave S1: Error: CRCError", mLog)
        End SyncLock

        ' Stopped and started again, the link answers its first request.
        mSlaves.DisconnectAll()
        ' socat keeps running, so the master's pty stays open across the reconnect.
        mSlaves.ConnectAll()
        Assert.Equal(New Byte() {1, 3, 2, 0, 5}, mMaster.Request(1, 3, 0, 0, 0, 1))
    End Sub

    <Fact>
    Public Sub SimulatedVariableChangesBetweenReads()
        Start(ConnectionType.TCP)
        Area(DataModel.HoldingRegisters).Variables.Add(New Variable With {.Name = "Ramp", .DataType = ModbusSlaveDataType.TYPE_INT,
                                                       .Simulation = SimulationType.Increment, .SimulationStep = 5})
        Assert.Equal(New Byte() {1, 3, 2, 0, 0}, mMaster.Request(1, 3, 0, 0, 0, 1))
        ' The increment of 5 is applied only when SimulationUpdate runs, so the first read still
        ' sees 0.
        mSlave.SimulationUpdate()
        Assert.Equal(New Byte() {1, 3, 2, 0, 5}, mMaster.Request(1, 3, 0, 0, 0, 1))
    End Sub

    <Theory>
    <InlineData(ConnectionType.TCP)>
    <InlineData(ConnectionType.UDP)>
    <InlineData(ConnectionType.Serial)>
    Public Sub AnswersAgainAfterARequestThatFails(type As ConnectionType)
        Start(type)
        Area(DataModel.HoldingRegisters).Int16(0) = 5
        ' A write of two registers with its byte count (4) but no data gets no reply.
        Record.Exception(Sub() mMaster.Request(1, 16, 0, 0, 0, 2, 4))
        Assert.Equal(New Byte() {1, 3, 2, 0, 5}, mMaster.Request(1, 3, 0, 0, 0, 1))
    End Sub

    <Fact>
    Public Sub TcpAcceptsAndStopsAfterMastersThatReset()
        Start(ConnectionType.TCP)
        ' Masters that connect and go away at once, with a reset.
        For i = 1 To 20
            Using c As New TcpClient("127.0.0.1", mSlave.LocalPort)
                ' A zero linger timeout makes closing the client send a reset instead of a normal
                ' close.
                c.LingerState = New LingerOption(True, 0)
            End Using
        Next
        mMaster.Dispose()
        mMaster = ModbusMaster.Tcp(mSlave.LocalPort)
        ' A reply here shows the slave kept accepting after the resets.
        Assert.Equal(New Byte() {1, 3, 2, 0, 0}, mMaster.Request(1, 3, 0, 0, 0, 1))
        ' Those that were taken in are dropped, leaving the one master.
        Dim t0 = DateTime.Now
        ' Polls every 50 ms for up to 5 s until only the new master is counted.
        While mSlave.ClientNumber > 1 AndAlso (DateTime.Now - t0).TotalSeconds < 5
            Thread.Sleep(50)
        End While
        Assert.Equal(1, mSlave.ClientNumber)
        mSlaves.DisconnectAll()
        Assert.False(mSlave.IsConnected)
    End Sub

    <Fact>
    Public Sub TargetIsHandedOnlyEventsWithHandlers()
        ' The collection has Log and ConnectedChanged handlers, the slave none.
        Dim target As New Target
        ' Set before Start so every event the slave raises goes through the target.
        mSlave.Target = target
        Start(ConnectionType.TCP)
        Assert.Equal(New Byte() {1, 3, 2, 0, 0}, mMaster.Request(1, 3, 0, 0, 0, 1))
        SyncLock mLog
            Assert.Contains("Slave S1: <= 00-01-00-00-00-06-01-03-00-00-00-01", mLog)
        End SyncLock
        SyncLock target.Handed
            ' BeginInvoke records Nothing delegates too, so this fails if the slave ever hands
            ' over an event that has no handler.
            Assert.DoesNotContain(Nothing, target.Handed)
        End SyncLock
    End Sub

    ''' <summary>Stands in for a window as Target: keeps what it is handed and runs it at once.</summary>
    Private Class Target
        Implements ISynchronizeInvoke

        ''' <summary>
        ''' Locked in BeginInvoke and by the test, since delegates may be handed from the slave's
        ''' threads.
        ''' </summary>
        Public ReadOnly Handed As New List(Of [Delegate])

        Public Function BeginInvoke(method As [Delegate], args() As Object) As IAsyncResult Implements ISynchronizeInvoke.BeginInvoke
            SyncLock Handed
                Handed.Add(method)
            End SyncLock
            ' Runs the delegate at once on the caller's thread, skipping a Nothing one.
            If method IsNot Nothing Then method.DynamicInvoke(args)
            Return Nothing
        End Function

        Public Function EndInvoke(result As IAsyncResult) As Object Implements ISynchronizeInvoke.EndInvoke
            Return Nothing
        End Function

        Public Function Invoke(method As [Delegate], args() As Object) As Object Implements ISynchronizeInvoke.Invoke
            ' The delegate's own return value is dropped; callers always get Nothing.
            Return BeginInvoke(method, args)
        End Function

        Public ReadOnly Property InvokeRequired As Boolean Implements ISynchronizeInvoke.InvokeRequired
            Get
                ' False tells callers they may call directly instead of going through Invoke.
                Return False
            End Get
        End Property
    End Class
End Class
