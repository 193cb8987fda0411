' Stand-in for a Modbus master, the other end of the slave engine (004): sends one request and
' returns the reply, over Modbus TCP or UDP to 127.0.0.1, or Modbus RTU on a serial pty.
Imports System.Collections.Concurrent
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Landador.Driver

Public Class ModbusMaster
    Implements IDisposable

    Private mTcp As TcpClient
    Private mUdp As UdpClient
    Private mPty, mPtyIn As FileStream
    Private ReadOnly mRx As New BlockingCollection(Of Byte)
    Private mId As Byte

    Public Shared Function Tcp(port As Integer) As ModbusMaster
        Return New ModbusMaster With {.mTcp = New TcpClient("127.0.0.1", port)}
    End Function

    Public Shared Function Udp(port As Integer) As ModbusMaster
        Dim m As New ModbusMaster With {.mUdp = New UdpClient("127.0.0.1", port)}
        m.mUdp.Client.ReceiveTimeout = 3000
        Return m
    End Function

    ''' <summary>Opens the master's end of a pty pair; a thread queues what arrives.</summary>
    Public Shared Function Rtu(path As String) As ModbusMaster
        ' Two streams, so that the reading thread and Request never share one.
        Dim m As New ModbusMaster With {.mPty = New FileStream(path, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1),
                                        .mPtyIn = New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)}
        Dim reader As New Thread(Sub()
                                     Dim buffer(255) As Byte
                                     Try
                                         Do
                                             Dim n = m.mPtyIn.Read(buffer, 0, buffer.Length)
                                             If n <= 0 Then Exit Do
                                             For i = 0 To n - 1 : m.mRx.Add(buffer(i)) : Next
                                         Loop
                                     Catch ex As Exception
                                     End Try
                                 End Sub) With {.IsBackground = True}
        reader.Start()
        Return m
    End Function

    ''' <summary>
    ''' Sends unit number and PDU; returns those of the reply, its header or CRC checked. On RTU,
    ''' Nothing when no reply comes.
    ''' </summary>
    Public Function Request(ParamArray adu() As Byte) As Byte()
        If mPty IsNot Nothing Then
            Dim reply = SendRaw(adu.Concat(DriverCommon.CRC(adu, adu.Length)).ToArray())
            If reply.Length = 0 Then Return Nothing
            Assert.Equal(DriverCommon.CRC(reply, reply.Length - 2), reply.Skip(reply.Length - 2))
            Return reply.Take(reply.Length - 2).ToArray()
        End If
        mId = CByte(mId + 1)
        Dim frame = New Byte() {0, mId, 0, 0, 0, CByte(adu.Length)}.Concat(adu).ToArray()
        Dim r As Byte()
        If mUdp IsNot Nothing Then
            mUdp.Send(frame, frame.Length)
            r = mUdp.Receive(Nothing)
        Else
            Dim s = mTcp.GetStream()
            s.ReadTimeout = 3000
            s.Write(frame, 0, frame.Length)
            r = readN(s, 6)
            r = r.Concat(readN(s, r(5))).ToArray()
        End If
        Assert.Equal(New Byte() {0, mId, 0, 0, 0, CByte(r.Length - 6)}, r.Take(6))
        Return r.Skip(6).ToArray()
    End Function

    ''' <summary>RTU: writes a whole frame as given and returns what comes back until the line is quiet.</summary>
    Public Function SendRaw(frame As Byte()) As Byte()
        mPty.Write(frame, 0, frame.Length)
        mPty.Flush()
        Dim got As New List(Of Byte), b As Byte
        While mRx.TryTake(b, If(got.Count = 0, 2000, 200))
            got.Add(b)
        End While
        Return got.ToArray()
    End Function

    Private Shared Function readN(s As Stream, n As Integer) As Byte()
        Dim b(n - 1) As Byte, got As Integer
        While got < n
            Dim k = s.Read(b, got, n - got)
            If k <= 0 Then Throw New EndOfStreamException()
            got += k
        End While
        Return b
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mTcp IsNot Nothing Then mTcp.Close()
        If mUdp IsNot Nothing Then mUdp.Close()
        If mPty IsNot Nothing Then mPty.Dispose()
        If mPtyIn IsNot Nothing Then mPtyIn.Dispose()
    End Sub
End Class
