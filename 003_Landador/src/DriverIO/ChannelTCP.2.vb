' Runs a request-and-response byte channel over a TCP client connection, using the state and
' events inherited from ChannelPh. Connect begins an asynchronous connect and a one-shot timer,
' and endConnect sets socket options, opens the stream, marks the channel Connected and starts a
' background reader thread. Receive sets WaitingResponse and wakes the reader. The reader waits up
' to the timeout for the first bytes and delivers only what is available at that moment through
' OnData, or else raises OnTimeout. Disconnect sets a stop flag, wakes the reader and closes the
' stream and socket under mLock.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Timers
Imports Landador.Extensions
Imports Landador.Testi

Namespace DriverIO
    Public Class ChannelTCP
        Inherits ChannelPh
        ''' <summary>
        ''' Applied as the socket's receive buffer size once connected.
        ''' </summary>
        Private Const READ_BUFFER_SIZE As Integer = 4096
        Private mSocketTCP As TcpClient
        Private mStream As NetworkStream
        Private mReadBuffer(READ_BUFFER_SIZE) As Byte
        ''' <summary>
        ''' Milliseconds for both the connect timer and each read wait; SetTimeout changes both.
        ''' </summary>
        Private mTimeout As Integer = 1000
        Private WithEvents mTmrTimeout As New System.Timers.Timer(mTimeout)
        Private mParameters As New TCPParameters("Server", 502)
        Private mErrorMsg As String
        ''' <summary>
        ''' Set by Receive to start a read cycle, and by Disconnect so the reader sees the stop
        ''' flag.
        ''' </summary>
        Private mEventReadWatcher As New AutoResetEvent(False)
        Private mThreadReadWatcher As Thread
        Private mStopReadWatcher As Boolean
        ''' <summary>
        ''' Held while Connect, endConnect and Disconnect create, open and close the socket and
        ''' stream.
        ''' </summary>
        Private mLock As New Object
        Private mTimeStart As Long
        Private mTimeoutTicks As Long
        Private mByteRicevuti As Byte() = {}

        Public Sub New(parameters As TCPParameters)
            mParameters = parameters
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            MyBase.Dispose(disposing)
            If mTmrTimeout IsNot Nothing Then
                mTmrTimeout.Stop()
                mTmrTimeout.Dispose()
            End If
        End Sub

        Public Property Parameters() As TCPParameters
            Get
                Return mParameters
            End Get
            Set(ByVal value As TCPParameters)
                mParameters = value
            End Set
        End Property

        Public Overrides Function Send(bytes() As Byte) As Boolean
            ' Refused unless Connected, so nothing is written while a response is awaited.
            If mState <> ConnectionStates.Connected Then Return False
            Try
                If Not SocketConnected() Then
                    If mErrorMsg.IsEmptyOrWhiteSpace() Then
                        OnError(TestiDLL.SocketDisconnected + ".")
                    Else
                        OnError(TestiDLL.SocketDisconnected + ": " + mErrorMsg)
                    End If
                    Return False
                End If
                OnLog(bytes, True)
                mStream.Write(bytes, 0, bytes.Length)
                mStream.Flush()
            Catch ex As Exception When TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is NullReferenceException
                OnError(ex.Message)
                Return False
            Catch ex As System.IO.IOException
                If ex.InnerException Is Nothing Then
                    OnError(ex.Message)
                Else
                    OnError(ex.InnerException.Message)
                End If
                Return False
            End Try
            Return True
        End Function

        Public Overrides Sub SendAndReceive(bytes() As Byte)
            If Send(bytes) Then
                Receive()
            End If
        End Sub

        Public Overrides Sub Receive()
            If mState <> ConnectionStates.Connected Then Exit Sub
            mState = ConnectionStates.WaitingResponse
            ' Wakes the reader only after the state is WaitingResponse, since the reader raises
            ' OnData only in that state.
            mEventReadWatcher.Set()
        End Sub

        Public Overrides Sub Connect()
            If mState <> ConnectionStates.Disconnected Then Exit Sub

            Try
                ' Waits for the previous reader to end, unless Connect runs on that thread, for
                ' example from one of its events, where joining would never return.
                If mThreadReadWatcher IsNot Nothing AndAlso mThreadReadWatcher IsNot Thread.CurrentThread Then mThreadReadWatcher.Join()
                ' Drops a signal left by Disconnect, so the new reader waits for the next Receive.
                mEventReadWatcher.Reset()
                mStopReadWatcher = False

                ' The state stays Disconnected while the connect is pending, and the timer handler
                ' relies on this.
                SyncLock mLock
                    Dim ip = mParameters.IPAddress
                    If ip Is Nothing Then
                        mSocketTCP = New TcpClient
                        mSocketTCP.BeginConnect(mParameters.Hostname, mParameters.Port, New AsyncCallback(AddressOf endConnect), Nothing)
                    Else
                        mSocketTCP = New TcpClient(ip.AddressFamily)
                        mSocketTCP.BeginConnect(ip, mParameters.Port, New AsyncCallback(AddressOf endConnect), Nothing)
                    End If
                End SyncLock

                mTmrTimeout.AutoReset = False
                ' Started after BeginConnect; with AutoReset False it fires once.
                mTmrTimeout.Start()
            Catch ex As SocketException
                ' A failure here only raises OnError; mState was not changed, so Connect can be
                ' called again.
                OnError(TestiDLL.ErrorCode + ": " + CStr(ex.ErrorCode) + " - " + ex.Message)
            Catch ex As Exception
                OnError(TestiDLL.ErrorCode + ": " + ex.Message)
            End Try
        End Sub

        Private Sub endConnect(ByVal ar As IAsyncResult)
            ' Disconnect, after the connect timer elapsed, sets mSocketTCP to Nothing, so a late
            ' callback stops here.
            If mSocketTCP Is Nothing Then Exit Sub
            Thread.CurrentThread.CurrentUICulture = UICulture
            Thread.CurrentThread.CurrentCulture = Culture

            mTmrTimeout.Stop()
            SyncLock mLock
                Try
                    mSocketTCP.EndConnect(ar)
                Catch ex As SocketException
                    ' On failure the client is closed but mState stays Disconnected, so a new
                    ' Connect is allowed.
                    mSocketTCP.Close()
                    OnError(TestiDLL.ErrorCode + ": " + CStr(ex.ErrorCode) + " - " + ex.Message)
                    Exit Sub
                Catch ex As Exception
                    mSocketTCP.Close()
                    OnError(ex.Message)
                    Exit Sub
                End Try
                Try
                    mSocketTCP.NoDelay = True
                    mSocketTCP.ReceiveBufferSize = READ_BUFFER_SIZE
                Catch ex As Exception
                    OnError(ex.Message)
                    Exit Sub
                End Try
                Try
                    mStream = mSocketTCP.GetStream()
                Catch ex As Exception
                    OnError(ex.Message)
                    Exit Sub
                End Try
            End SyncLock
            ' Set only once the stream exists, since Send and the reader use mStream when
            ' Connected.
            mState = ConnectionStates.Connected

            ' One background reader per connection, so it does not keep the process alive.
            mThreadReadWatcher = New Thread(AddressOf readWatcher)
            With mThreadReadWatcher
                .CurrentUICulture = Thread.CurrentThread.CurrentUICulture
                .IsBackground = True
                .Start()
            End With

            OnConnected()
        End Sub

        Public Overrides Sub Disconnect()
            ' The flag and signal come first, so a reader in WaitOne wakes and leaves; a reader in
            ' a read fails once the stream closes, and its Catch sees the flag.
            mStopReadWatcher = True
            mEventReadWatcher.Set()
            SyncLock mLock
                mTmrTimeout.Stop()
                mState = ConnectionStates.Disconnected
                If mStream IsNot Nothing Then
                    mStream.Close()
                    mStream = Nothing
                End If
                If mSocketTCP IsNot Nothing Then
                    mSocketTCP.Close()
                    mSocketTCP = Nothing
                End If
            End SyncLock
        End Sub

        Public Overrides Sub SetTimeout(timeout As Integer)
            mTimeout = timeout
            mTmrTimeout.Interval = timeout
        End Sub

        Private Sub mTmrTimeout_Elapsed(sender As Object, e As ElapsedEventArgs) Handles mTmrTimeout.Elapsed
            mTmrTimeout.Stop()
            ' Only a connect still pending is closed; a connect that has completed is kept.
            If mState <> ConnectionStates.Disconnected Then Exit Sub
            Disconnect()
            OnTimeout()
        End Sub

        Private Sub initTimeout(ByVal milliseconds As Integer)
            mTimeStart = Now.Ticks
            ' One millisecond is 10,000 ticks of 100 ns, so 1000 ms gives 10,000,000.
            mTimeoutTicks = milliseconds * 10000L
        End Sub

        Private Function timeoutIsOver() As Boolean
            Return Now.Ticks >= mTimeoutTicks + mTimeStart
        End Function

        Private Sub readByte(ByVal num As Integer)
            ' Appends bytes read from the stream to mByteRicevuti; for example, an empty buffer
            ' and num 5 give a 5-byte buffer.
            Dim originalLenght As Integer = mByteRicevuti.Length
            ReDim Preserve mByteRicevuti(originalLenght + num - 1)
            Dim b(num - 1) As Byte
            mStream.Read(b, 0, num)
            Array.Copy(b, 0, mByteRicevuti, originalLenght, num)
        End Sub

        Private Sub readWatcher()
            Thread.CurrentThread.CurrentUICulture = UICulture
            Thread.CurrentThread.CurrentCulture = Culture
            Dim numByteAvailable As Integer

            Do
                mEventReadWatcher.WaitOne()
                If mStopReadWatcher Then Exit Do
                mByteRicevuti = {}
                Try
                    ' Polls every 3 ms, checking the stop flag before and after each sleep, until
                    ' bytes arrive or mTimeout passes.
                    initTimeout(mTimeout)
                    'Aspetta un time out oppure l'arrivo dei primi bytes
                    Do Until timeoutIsOver()
                        If mStopReadWatcher Then Exit Sub
                        Thread.Sleep(3)
                        If mStopReadWatcher Then Exit Sub
                        numByteAvailable = mSocketTCP.Available
                        If numByteAvailable > 0 Then Exit Do
                    Loop

                    ' Makes sure the connect timer cannot fire during a read cycle.
                    mTmrTimeout.Stop()
                    If numByteAvailable = 0 Then
                        mState = ConnectionStates.Connected
                        OnTimeout()
                    Else
                        ' Only the bytes available at this moment form the response; bytes
                        ' arriving later stay on the socket for the next cycle.
                        readByte(numByteAvailable)

                        ' Skipped if Disconnect changed the state meanwhile.
                        If mState = ConnectionStates.WaitingResponse Then
                            mState = ConnectionStates.Connected
                            OnData(mByteRicevuti)
                        End If
                    End If
                Catch ex As IOTimeoutException
                    mState = ConnectionStates.Connected
                    OnTimeout()
                Catch ex As Exception
                    ' A failure caused by Disconnect raises no error; the event Disconnect set
                    ' makes the next WaitOne return, and the loop exits on the flag.
                    If mStopReadWatcher Then Continue Do
                    mState = ConnectionStates.Connected
                    If ex.InnerException Is Nothing Then
                        OnError(ex.Message)
                    Else
                        OnError(ex.InnerException.Message)
                    End If
                End Try
            Loop
        End Sub

        Public Function SocketConnected() As Boolean
            If mSocketTCP IsNot Nothing Then
                Try
                    ' Cleared so that Send reports only an error from this check.
                    mErrorMsg = String.Empty
                    ' An error state, or a readable socket with no bytes available, means the peer
                    ' has gone; unread bytes do not change the result.
                    Return Not (mSocketTCP.Client.Poll(10, SelectMode.SelectError) OrElse
                                (mSocketTCP.Client.Poll(10, SelectMode.SelectRead) AndAlso mSocketTCP.Client.Available = 0))
                Catch ex As Exception
                    mErrorMsg = ex.Message
                    Return False
                End Try
            End If
            Return False
        End Function

    End Class
End Namespace
