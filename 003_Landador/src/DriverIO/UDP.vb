' Implements the same ConnectionBase transport over a UdpClient that is bound to an ephemeral
' local port and aimed at one resolved host endpoint. Connect resolves the host, creates the
' client and queues UDPReadCallback, a loop that blocks on Receive for the life of the connection.
' Receive only arms the timer and sets mRicezione. While that flag is set, the loop delivers the
' next datagram from the host endpoint, and it drops everything else. The loop ends when
' Disconnect closes the client and the blocked Receive throws.
Imports System.Net
Imports System.Net.Sockets
Imports System.Timers
Imports Landador.RegularExpressions

Namespace DriverIO

Public Class UDP
    Inherits DriverIO.ConnectionBase

    Private _udpclient As System.Net.Sockets.UdpClient
    ''' <summary>
    ''' Every Send targets this endpoint, and every received datagram must come from it.
    ''' </summary>
    Private _HostEndPoint As System.Net.IPEndPoint

    WithEvents mTmrTimeout As Timer

    Sub New(ByVal target As System.ComponentModel.ISynchronizeInvoke)
        MyBase.New(target)
        mTmrTimeout = New Timer(1000)
    End Sub

    Public Overrides Function Send(ByVal bytes() As Byte) As Boolean

        If Not mConnesso Then Return (False)

        Try
            ' Success only means the datagram was handed to the local socket, not that the host
            ' received it.
            Me._udpclient.Send(bytes, bytes.Length, Me._HostEndPoint)
        Catch ex As Exception
            OnError(co.aij(752861343) & ex.Message)
            OnException(ex.ToString)
            Return (False)
        End Try

        Return (True)

    End Function

    Public Overrides Sub SendAndReceive(ByVal bytes() As Byte)
        If Send(bytes) Then Receive()
    End Sub

    Public Overrides Sub Receive()
        ' No read is issued here: the background loop is already waiting, and this only opens the
        ' window in which its next datagram is delivered.
        mTmrTimeout.Start()
        mRicezione = True
    End Sub

    Private Sub UDPReadCallback(ByVal state As Object)

        Dim mRemoteEndPoint As System.Net.IPEndPoint = Nothing

        Try
            While True
                ' Blocks until a datagram arrives and fills mRemoteEndPoint with its sender.
                Dim returnBuffer() As Byte = Me._udpclient.Receive(mRemoteEndPoint)
                If mRicezione Then ' 24/02/2016 - se è in ricezione altrimenti continua a lanciare azioni anche se l'utilizzo del dispositivo è terminato!
                    If mRemoteEndPoint.Equals(Me._HostEndPoint) Then ' devo verificare che il messaggio arrivi dall'host connesso. In questo modo altri messaggi, seppur destinati anche a questa porta, vengono scartati
                        mTmrTimeout.Stop()
                        mRicezione = False
                        OnDataReceived(returnBuffer)
                    End If
                End If
            End While
        Catch sEx As SocketException
            ' Errors are reported only while still connected, so the exception caused by
            ' Disconnect closing the client ends the loop silently. An unexpected failure
            ' disconnects before reporting.
            If mConnesso Then
                Disconnect()
                OnError(co.aij(752862573) & sEx.ErrorCode & co.aij(752844991) & sEx.Message)
            End If
        Catch ex As Exception
            If mConnesso Then
                Disconnect()
                OnError(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Text matching the address pattern is parsed directly; other names go through DNS and use the
    ''' first address returned. A resolution failure is reported and leaves the object disconnected.
    ''' </summary>
    Public Overrides Sub Connect(ByVal nomeHost As String, ByVal port As Integer, ByVal portCOM As Integer, ByVal baudRate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum)
        If mConnesso Then Exit Sub
        Try
            Dim reg As New Text.RegularExpressions.Regex(RegExp.GetPattern(RegExp.Patterns.AddressTCPIP))
            If reg.IsMatch(nomeHost) Then
                Me._HostEndPoint = New IPEndPoint(IPAddress.Parse(nomeHost), port)
            Else
                Me._HostEndPoint = New IPEndPoint(System.Net.Dns.GetHostEntry(nomeHost).AddressList(0), port)
            End If
        Catch sEx As System.Net.Sockets.SocketException
            Select Case sEx.ErrorCode
                ' 11001 is the Winsock host-not-found code, reported together with the host name;
                ' other codes are reported with their number.
                Case 11001
                    OnError(co.aij(752861376) & nomeHost & co.aij(752861401))
                Case Else
                    OnError(sEx.Message & co.aij(752862532) & sEx.ErrorCode)
            End Select
            Exit Sub
        End Try
        ' Port 0 lets the system pick a free local port, and the address family follows the
        ' resolved endpoint, so both IPv4 and IPv6 hosts work.
        Me._udpclient = New System.Net.Sockets.UdpClient(0, Me._HostEndPoint.AddressFamily)
        mTmrTimeout.AutoReset = False
        mRicezione = False
        mConnesso = True
        ' The loop is queued only after mConnesso is True, because its error handling checks that
        ' flag.
        Threading.ThreadPool.QueueUserWorkItem(AddressOf Me.UDPReadCallback)
        OnConnected()
    End Sub

    Public Overrides Sub Disconnect()
        mTmrTimeout.Stop()
        mRicezione = False
        mConnesso = False
        If Me._udpclient IsNot Nothing Then
            Me._udpclient.Close()
            Me._udpclient = Nothing
        End If
        If Me._HostEndPoint IsNot Nothing Then
            Me._HostEndPoint = Nothing
        End If
    End Sub

    Public Overrides Sub SetTimeout(ByVal Timeout As Integer)
        mTmrTimeout.Interval = Timeout
    End Sub

    ''' <summary>
    ''' With AutoReset False the timer has already stopped after firing; clearing mRicezione makes
    ''' the loop discard a late reply.
    ''' </summary>
    Private Sub TmrTimeoutElapsed(ByVal sender As System.Object, ByVal e As Timers.ElapsedEventArgs) Handles mTmrTimeout.Elapsed
        mRicezione = False
        OnTimeout()
    End Sub


End Class

End Namespace
