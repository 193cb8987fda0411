' Wraps a TcpClient as a ConnectionBase transport, with an asynchronous connect and single-shot
' asynchronous reads that share one timeout timer. Connect starts the timer and calls
' BeginConnect. TCPConnectCallback then stops the timer, opens the stream and raises OnConnected,
' and the timer's Elapsed handler raises OnTimeout if no completion comes first. SendAndReceive
' writes through Send and only then arms Receive. Receive restarts the timer, sets mRicezione and
' issues one BeginRead, so TCPReadCallback delivers at most one buffer per Receive. The flags
' mConnesso and mRicezione and the timer are touched by the caller's thread, the socket callbacks
' and the timer's own thread.
Imports System.Net.Sockets
Imports System.Timers

Namespace DriverIO

Public Class TCP
    Inherits DriverIO.ConnectionBase

    Private _tcpclient As System.Net.Sockets.TcpClient
    Private _networkStream As System.Net.Sockets.NetworkStream
    ''' <summary>
    ''' Reused by every BeginRead; TCPReadCallback copies only the bytes actually read out of it
    ''' before raising OnDataReceived.
    ''' </summary>
    Private _readBuff() As Byte = New Byte(4096) {}
    ''' <summary>
    ''' One timer serves both the connect wait and the receive wait; its interval starts at 1000 ms
    ''' until SetTimeout changes it.
    ''' </summary>
    WithEvents mTmrTimeout As Timer
    ''' <summary>
    ''' Filled by SocketConnected when Poll throws, so Send can append the reason to its
    ''' not-connected error.
    ''' </summary>
    Private _SocketErrorMessage As String

    Sub New(ByVal target As System.ComponentModel.ISynchronizeInvoke)
        MyBase.New(target)
        mTmrTimeout = New Timer(1000)
    End Sub

    ''' <summary>
    ''' Returns False without raising anything when not connected. Otherwise it checks the socket
    ''' before writing, and reports IOException failures through OnError instead of throwing; other
    ''' exception types are not caught here.
    ''' </summary>
    Public Overrides Function Send(ByVal bytes() As Byte) As Boolean

        If Not mConnesso Then Return (False)

        Try

            If Not Me.SocketConnected Then
                ' SocketConnected empties this message when Poll itself succeeded and fills it
                ' when Poll threw, which picks the shorter or the detailed error text.
                If _SocketErrorMessage = String.Empty Then
                    OnError(SendErrorPrefix() & co.aij(752846546))
                Else
                    OnError(SendErrorPrefix() & co.aij(752862684) & _SocketErrorMessage)
                End If
                Return (False)
            End If

            Me._networkStream.Write(bytes, 0, bytes.Length)
            Me._networkStream.Flush()

        Catch ioEx As System.IO.IOException

            ' When the stream wraps another exception, the inner message is reported instead of
            ' the wrapper's.
            If ioEx.InnerException Is Nothing Then
                OnError(ioEx.Message)
            Else
                OnError(ioEx.InnerException.Message)
            End If
            Return (False)

        End Try

        Return (True)

    End Function

    ''' <summary>
    ''' The receive is armed only after a successful write, so a failed send never starts the
    ''' timeout timer.
    ''' </summary>
    Public Overrides Sub SendAndReceive(ByVal bytes() As Byte)
        If Send(bytes) Then Receive()
    End Sub

    ''' <summary>
    ''' The timer starts before the read is issued, so a silent peer still produces OnTimeout. The
    ''' read fills at most 4096 bytes and completes on TCPReadCallback.
    ''' </summary>
    Public Overrides Sub Receive()
        If Not mConnesso Then Exit Sub
        mTmrTimeout.Start()
        mRicezione = True
        Try
            Me._networkStream.BeginRead(Me._readBuff, 0, 4096, AddressOf TCPReadCallback, Me._networkStream)
        Catch ioEx As System.IO.IOException
            If ioEx.InnerException Is Nothing Then
                OnError(ioEx.Message)
            Else
                OnError(ioEx.InnerException.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only nomeHost and port are used; the serial parameters come with the overridden
    ''' ConnectionBase signature. A call while already connected does nothing, and the connection
    ''' completes later in TCPConnectCallback.
    ''' </summary>
    Public Overrides Sub Connect(ByVal nomeHost As String, ByVal port As Integer, ByVal portCOM As Integer, ByVal baudRate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum)
        If mConnesso Then Exit Sub
        Try
            Me._tcpclient = New System.Net.Sockets.TcpClient
            ' With AutoReset False the timer fires once per Start, so each wait raises at most one
            ' timeout.
            mTmrTimeout.AutoReset = False
            mTmrTimeout.Start()                 ' 09/02/2016 - Set a timeout. Purtroppo non esite un timeout di default per il metodo connect di TCPClient. 
                                                ' Nel caso non succeda nulla entro tot secondi, il timer è abilitato ed uscirà dopo tot secondi!
            Me._tcpclient.BeginConnect(nomeHost, port, AddressOf TCPConnectCallback, Nothing)
        Catch sEx As System.Net.Sockets.SocketException
            mTmrTimeout.Stop()
            OnError(ConnectErrorPrefix() & co.aij(752862684) & sEx.ErrorCode & co.aij(752844991) & sEx.Message)
        End Try
    End Sub

    Private Sub TCPConnectCallback(ByVal ar As System.IAsyncResult)
        ' Disconnect may have cleared the client before the connect completed; the completion is
        ' then ignored.
        If Me._tcpclient Is Nothing Then Exit Sub
        Try
            ' EndConnect surfaces any failure of the asynchronous connect, which is reported and
            ' ends the callback before the connection is marked up.
            Me._tcpclient.EndConnect(ar)
        Catch sEx As System.Net.Sockets.SocketException
            OnError(ConnectErrorPrefix() & co.aij(752862684) & sEx.ErrorCode & co.aij(752844991) & sEx.Message)
            Exit Sub
        Catch ex As Exception
            OnError(ex.Message)
            Exit Sub
        End Try
        Try
            ' NoDelay sends small frames at once instead of coalescing them. The receive buffer
            ' matches the 4096-byte read, and failures here are reported without stopping the
            ' connection from being marked up.
            Me._tcpclient.NoDelay = True
            Me._tcpclient.ReceiveBufferSize = 4096
        Catch ex As Exception
            OnError(ex.Message)
        End Try
        Try
            Me._networkStream = Me._tcpclient.GetStream
        Catch ex As Exception
            OnError(ex.Message)
        End Try
        ' Stopping the timer keeps a successful connect from also raising OnTimeout, and clearing
        ' mRicezione leaves no receive pending.
        mTmrTimeout.Stop()
        mRicezione = False
        mConnesso = True
        OnConnected()
    End Sub

    ''' <summary>
    ''' Flags are cleared before closing, so a read that completes during the close is not delivered
    ''' as data.
    ''' </summary>
    Public Overrides Sub Disconnect()
        mTmrTimeout.Stop()
        mRicezione = False
        mConnesso = False
        If Me._networkStream IsNot Nothing Then
            Me._networkStream.Close()
            Me._networkStream = Nothing
        End If
        If Me._tcpclient IsNot Nothing Then
            Me._tcpclient.Close()
            Me._tcpclient = Nothing
        End If
    End Sub

    Public Overrides Sub SetTimeout(ByVal timeout As Integer)
        mTmrTimeout.Interval = timeout
    End Sub

    ''' <summary>
    ''' Runs when BeginRead completes and issues no further read, so the next delivery needs another
    ''' Receive.
    ''' </summary>
    Private Sub TCPReadCallback(ByVal ar As System.IAsyncResult)

        If Me._networkStream Is Nothing Then Exit Sub

        Try
            Dim bytesRead As Integer
            Try
                bytesRead = Me._networkStream.EndRead(ar)
            Catch ioEx As System.IO.IOException
                If ioEx.InnerException Is Nothing Then
                    OnError(ioEx.Message)
                Else
                    OnError(ioEx.InnerException.Message)
                End If
                Exit Sub
            End Try
            ' A zero-byte read means the peer closed, and nothing is raised. Example: a 12-byte
            ' reply gives bytesRead 12, and returnBuffer holds exactly those 12 bytes rather than
            ' the whole buffer.
            If bytesRead > 0 Then
                Dim returnBuffer(bytesRead - 1) As Byte
                Array.Copy(Me._readBuff, returnBuffer, bytesRead)
                If mRicezione Then ' 24/02/2016 - se è in ricezione altrimenti continua a lanciare azioni anche se l'utilizzo del dispositivo è terminato!
                    mTmrTimeout.Stop()
                    mRicezione = False
                    OnDataReceived(returnBuffer)
                End If
            End If
        Catch ex As Exception
            ' An unexpected failure cancels the pending receive only while still connected, and is
            ' then reported both as a message and as full exception text.
            If mConnesso Then
                mTmrTimeout.Stop()
                mRicezione = False
            End If
            OnError(co.aij(752861365) & ex.Message)
            OnException(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Clearing mRicezione makes TCPReadCallback drop a reply that arrives after the timeout.
    ''' </summary>
    Private Sub TmrTimeoutElapsed(ByVal sender As System.Object, ByVal e As Timers.ElapsedEventArgs) Handles mTmrTimeout.Elapsed
        mTmrTimeout.Stop()
        mRicezione = False
        OnTimeout()
    End Sub

    ''' <summary>
    ''' Returns False when there is no client or when Poll throws; the 10-microsecond poll keeps the
    ''' check short.
    ''' </summary>
    Public Function SocketConnected() As Boolean

        If Me._tcpclient IsNot Nothing Then
            Try
                _SocketErrorMessage = String.Empty
                ' Poll with SelectRead is True for a closed peer and also for unread pending data,
                ' so only Poll True with no bytes available returns False here.
                Return (Not (Me._tcpclient.Client.Poll(10, SelectMode.SelectRead) AndAlso Me._tcpclient.Client.Available = 0))
            Catch ex As Exception
                _SocketErrorMessage = ex.Message
                Return (False)
            End Try
        Else
            Return (False)
        End If

    End Function

    ''' <summary>
    ''' Prefixes put at the start of send and connect errors so that OnError text shows where the
    ''' failure arose.
    ''' </summary>
    Private Shared Function SendErrorPrefix() As String
        Return "TCP send: "
    End Function

    Private Shared Function ConnectErrorPrefix() As String
        Return "TCP connect: "
    End Function
End Class

End Namespace
