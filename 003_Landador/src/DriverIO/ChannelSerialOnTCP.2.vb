' Runs a request-and-response byte channel over a TCP client connection, using the state and
' events inherited from ChannelPh. Connect starts an asynchronous connect guarded by a one-shot
' timer, and endConnect opens the stream, marks the channel Connected and starts a background
' reader thread. Send writes bytes, and Receive sets WaitingResponse and wakes the reader through
' an AutoResetEvent. The reader gathers a response, ended by a fixed length, by the
' CheckIncomingData callback or by a quiet interval, then raises OnData or OnTimeout and returns
' the state to Connected. Disconnect sets a stop flag, wakes the reader and closes the stream and
' socket under mLock, which Connect and endConnect also hold while creating them.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Timers
Imports Landador.Extensions
Imports Landador.Testi

Namespace DriverIO
    Public Class ChannelSerialOnTcp
        Inherits ChannelPh
        Private Const READ_BUFFER_SIZE As Integer = 4096 * 4
        Private mSocketTCP As TcpClient
        Private mStream As NetworkStream
        Private mReadBuffer(READ_BUFFER_SIZE) As Byte
        ''' <summary>
        ''' Milliseconds, used both as the connect timer interval and as the length of each wait in
        ''' readWatcher; SetTimeout changes both.
        ''' </summary>
        Private mTimeout As Integer = 1000
        ''' <summary>
        ''' One-shot timer started by Connect and stopped by endConnect or Disconnect; if it elapses
        ''' first, the pending connect is dropped.
        ''' </summary>
        Private WithEvents mTmrTimeout As New System.Timers.Timer(mTimeout)
        Private mParameters As New TCPParameters("Server", 8000)
        Private mErrorMsg As String
        ''' <summary>
        ''' Wakes readWatcher: Receive sets it to start a read cycle, and Disconnect sets it so the
        ''' thread sees the stop flag.
        ''' </summary>
        Private mEventReadWatcher As New AutoResetEvent(False)
        Private mThreadReadWatcher As Thread
        ''' <summary>
        ''' Set by Disconnect and cleared by Connect; readWatcher checks it around each sleep and
        ''' leaves its loops when it is True.
        ''' </summary>
        Private mStopReadWatcher As Boolean
        ''' <summary>
        ''' Pause between polls once the first bytes have arrived; in the open-ended cases, one such
        ''' pause with no new bytes ends the response.
        ''' </summary>
        Private mReadIntervalTimeout As Integer = 30 '[ms]
        ''' <summary>
        ''' Integer.MinValue means no fixed length is set.
        ''' </summary>
        Private mFixedResponseLength As Integer = Integer.MinValue
        ''' <summary>
        ''' Called with the bytes received so far; it returns -2, -1, -3 or a length, and the Select
        ''' Case in readWatcher shows how each value steers the read.
        ''' </summary>
        Private mCheckIncomingData As CheckIncomingData = Nothing

        ''' <summary>
        ''' Held while the socket and stream are created, opened and torn down, so Connect,
        ''' endConnect and Disconnect do not interleave on them.
        ''' </summary>
        Private mLock As New Object
        ''' <summary>
        ''' Start time and length, in 100-nanosecond ticks, of the current read wait; see
        ''' initTimeout.
        ''' </summary>
        Private mTimeStart As Long
        Private mTimeoutTicks As Long
        ''' <summary>
        ''' Bytes of the response being read; emptied at the start of each cycle, grown by readByte
        ''' and handed to OnData.
        ''' </summary>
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

        Public Property ReadIntervalTimeout As Integer
            Get
                Return mReadIntervalTimeout
            End Get
            Set(ByVal value As Integer)
                mReadIntervalTimeout = value
            End Set
        End Property

        Public ReadOnly Property InBufferCount As Integer
            Get
                ' Counts bytes the socket has received but not yet read; 0 when no client exists,
                ' as before the first Connect or after Disconnect.
                If mSocketTCP IsNot Nothing Then
                    Return mSocketTCP.Available
                End If
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Il ChannelSocket considera ricevuta una risposta non appena ha ricevuto questo numero di bytes.
        ''' Se non viene impostata nessuna lunghezza fissa (oppure viene impostato a Integer.MinValue) il ChannelSocket 
        ''' non considera completata la ricezzione della rispota se non quando cade il timeout oppure se si verifica il ReadIntervalTimeout.
        ''' Il ReadIntervalTimeout è il massimo lasso di tempo che il thread di lettura attende (leggendo eventuali caratteri ricevuti) prima 
        ''' di considerare terminata la ricezzione della risposta.
        ''' </summary>
        Public Property FixedResponseLength As Integer
            Get
                Return mFixedResponseLength
            End Get
            Set(value As Integer)
                mFixedResponseLength = value
            End Set
        End Property

        Public Property CheckIncomingData As CheckIncomingData
            Get
                Return mCheckIncomingData
            End Get
            Set(ByVal value As CheckIncomingData)
                mCheckIncomingData = value
            End Set
        End Property

        Public Sub ClearInputBuffer()
            ' Acts only while Connected, and discards just the bytes available at this moment,
            ' read in one call; anything that arrives later stays.
            If mState = ConnectionStates.Connected Then
                If mStream.DataAvailable Then
                    Dim buffer(mSocketTCP.Available - 1) As Byte
                    mStream.Read(buffer, 0, buffer.Length)
                End If
            End If
        End Sub

        Public Function SocketConnected() As Boolean
            If mSocketTCP IsNot Nothing Then
                Try
                    ' Cleared first so that Send reports only an error from this check.
                    mErrorMsg = String.Empty
                    ' Poll waits up to 10 microseconds. SelectRead is true when the peer has
                    ' closed and also while unread bytes are pending, and only the closed case,
                    ' with no bytes available, gives False here.
                    Return Not (mSocketTCP.Client.Poll(10, SelectMode.SelectRead) AndAlso mSocketTCP.Client.Available = 0)
                Catch ex As Exception
                    mErrorMsg = ex.Message
                    Return False
                End Try
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' The timer is only started by Connect, so elapsing means the connect did not finish
        ''' within mTimeout; Disconnect sets the client to Nothing, so a late endConnect exits at
        ''' once.
        ''' </summary>
        Private Sub mTmrTimeout_Elapsed(sender As Object, e As ElapsedEventArgs) Handles mTmrTimeout.Elapsed
            mTmrTimeout.Stop()
            Disconnect()
            OnTimeout()
        End Sub

        Public Overrides Function Send(bytes() As Byte) As Boolean
            ' Refused in any other state, including WaitingResponse, so a new request cannot be
            ' written while a response is awaited.
            If mState <> ConnectionStates.Connected Then Return False
            Try
                If Not SocketConnected() Then
                    ' mErrorMsg holds the exception text from SocketConnected when the check
                    ' itself threw.
                    If mErrorMsg.IsEmptyOrWhiteSpace() Then
                        OnError(TestiDLL.SocketDisconnected + ".")
                    Else
                        OnError(TestiDLL.SocketDisconnected + ": " + mErrorMsg)
                    End If
                    Return False
                End If
                ' Logged before the write, so a failed write still appears in the log.
                OnLog(bytes, True)
                mStream.Write(bytes, 0, bytes.Length)
                mStream.Flush()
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

        Public Overloads Sub SendAndReceive(s As String)
            If Send(s) Then
                Receive()
            End If
        End Sub

        Public Overrides Sub SendAndReceive(bytes() As Byte)
            ' Receive starts only when Send returns True, so a failed send leaves the channel
            ' Connected with no read cycle.
            If Send(bytes) Then
                Receive()
            End If
        End Sub

        Public Overrides Sub Receive()
            If mState <> ConnectionStates.Connected Then Exit Sub
            ' The state changes before the reader wakes, and readWatcher raises OnData only if the
            ' state is still WaitingResponse when the response ends.
            mState = ConnectionStates.WaitingResponse
            mEventReadWatcher.Set()
        End Sub

        Public Overrides Sub Connect()
            If mState <> ConnectionStates.Disconnected Then Exit Sub

            Try
                ' Waits for the reader thread of the previous connection to end. This is skipped
                ' when Connect runs on that thread itself, for example from an event it raised,
                ' because joining itself would never return.
                If mThreadReadWatcher IsNot Nothing AndAlso mThreadReadWatcher IsNot Thread.CurrentThread Then mThreadReadWatcher.Join()
                mStopReadWatcher = False
                ' Drops a signal left by Disconnect, so the new reader waits for the next Receive
                ' instead of starting a cycle at once.
                mEventReadWatcher.Reset()
                mState = ConnectionStates.Connecting

                mTmrTimeout.AutoReset = False
                ' Started before BeginConnect, so the whole connect attempt counts against
                ' mTimeout; with AutoReset False it fires only once.
                mTmrTimeout.Start()

                SyncLock mLock
                    Dim ip = mParameters.IPAddress
                    ' With no IP address the connect goes by hostname; with one, the client is
                    ' created for that address's family.
                    If ip Is Nothing Then
                        mSocketTCP = New TcpClient
                        ' NoDelay turns off Nagle batching, so small requests go out at once.
                        mSocketTCP.NoDelay = True
                        mSocketTCP.BeginConnect(mParameters.Hostname, mParameters.Port, New AsyncCallback(AddressOf endConnect), Nothing)
                    Else
                        mSocketTCP = New TcpClient(ip.AddressFamily)
                        mSocketTCP.NoDelay = True
                        mSocketTCP.BeginConnect(ip, mParameters.Port, New AsyncCallback(AddressOf endConnect), Nothing)
                    End If
                End SyncLock
            Catch ex As SocketException
                Disconnect()
                OnError(TestiDLL.ErrorCode + ": " + CStr(ex.ErrorCode) + " - " + ex.Message)
            Catch ex As Exception
                Disconnect()
                OnError(TestiDLL.ErrorCode + ": " + ex.Message)
            End Try
        End Sub

        Private Sub endConnect(ByVal ar As IAsyncResult)
            ' The callback runs on a thread-pool thread, so the channel's UICulture and Culture
            ' are copied onto it for text built here and in the handlers it calls.
            Thread.CurrentThread.CurrentUICulture = UICulture
            Thread.CurrentThread.CurrentCulture = Culture

            ' Disconnect, for example after the connect timer elapsed, sets mSocketTCP to Nothing,
            ' so a late callback ends here without raising anything.
            If mSocketTCP Is Nothing Then Exit Sub
            mTmrTimeout.Stop()
            SyncLock mLock
                Try
                    ' Throws if the connect failed; the socket is then closed through Disconnect,
                    ' and the state returns to Disconnected.
                    mSocketTCP.EndConnect(ar)
                Catch ex As SocketException
                    Disconnect()
                    OnError(TestiDLL.ErrorCode + ": " + CStr(ex.ErrorCode) + " - " + ex.Message)
                    Exit Sub
                Catch ex As Exception
                    Disconnect()
                    OnError(ex.ToString)
                    Exit Sub
                End Try
                Try
                    If mSocketTCP Is Nothing Then
                        OnError("endConnect: Socket is nothing")
                        Exit Sub
                    End If
                Catch ex As Exception
                    OnError(ex.ToString)
                    Exit Sub
                End Try
                Try
                    mStream = mSocketTCP.GetStream()
                Catch ex As Exception
                    OnError(ex.ToString)
                    Exit Sub
                End Try
            End SyncLock
            ' Set only after the stream exists, since Send, Receive and ClearInputBuffer use
            ' mStream whenever the state is Connected.
            mState = ConnectionStates.Connected

            ' A new reader thread is created for each connection; IsBackground keeps it from
            ' holding the process open.
            mThreadReadWatcher = New Thread(AddressOf readWatcher)
            With mThreadReadWatcher
                .CurrentUICulture = Thread.CurrentThread.CurrentUICulture
                .IsBackground = True
                .Start()
            End With

            OnConnected()
        End Sub


        Public Overrides Sub Disconnect()
            ' The flag and signal come first and outside the lock, so a reader blocked in WaitOne
            ' wakes and leaves. A reader in the middle of a read instead fails once the stream is
            ' closed below, and its Catch sees the flag.
            mStopReadWatcher = True
            mEventReadWatcher.Set()
            SyncLock mLock
                mTmrTimeout.Stop()
                ' This also makes readWatcher skip OnData for a cycle in progress.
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
            ' Changes both the connect timer and the wait used by each later read cycle.
            mTimeout = timeout
            mTmrTimeout.Interval = timeout
        End Sub

        Private Sub initTimeout(ByVal milliseconds As Integer)
            mTimeStart = Now.Ticks
            ' One millisecond is 10,000 ticks, so 1000 ms gives 10,000,000.
            mTimeoutTicks = milliseconds * 10000L
        End Sub

        Private Function timeoutIsOver() As Boolean
            Return Now.Ticks >= mTimeoutTicks + mTimeStart
        End Function

        Private Sub readByte(ByVal num As Integer)
            ' Appends from the stream. For example, with 4 bytes held and num 6, ReDim Preserve
            ' raises the upper bound to 9 (10 bytes), and the new bytes are copied in at index 4.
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
            Dim errorTimeout As Boolean
            Dim avanzato As Boolean
            Dim fixedResponseLength As Integer

            Do
                ' Sleeps until Receive or Disconnect sets the event.
                mEventReadWatcher.WaitOne()
                If mStopReadWatcher Then Exit Do
                mByteRicevuti = {}
                Try
                    ' First phase: polls every 3 ms until some bytes arrive or mTimeout passes.
                    initTimeout(mTimeout)
                    'Aspetta un time out oppure l'arrivo dei primi bytes
                    Do Until timeoutIsOver()
                        If mStopReadWatcher Then Exit Sub
                        Thread.Sleep(3)
                        numByteAvailable = mSocketTCP.Available
                        If numByteAvailable > 0 Then Exit Do
                    Loop

                    ' Nothing arrived within mTimeout, so the cycle ends with OnTimeout and the
                    ' state back to Connected.
                    If numByteAvailable = 0 Then
                        mState = ConnectionStates.Connected
                        OnTimeout()
                    Else
                        Dim checkData As Integer
                        readByte(numByteAvailable)
                        ' Here errorTimeout True means no further reading is needed, whether the
                        ' response is complete or the callback's wait ran out; avanzato True means
                        ' reading goes on until a quiet interval.
                        errorTimeout = False
                        avanzato = False

                        If mFixedResponseLength = Integer.MinValue Then
                            ' With no fixed length and no callback, the response ends at the first
                            ' pause of ReadIntervalTimeout that brings no new bytes.
                            If mCheckIncomingData Is Nothing Then
                                avanzato = True
                            Else
                                Do
                                    ' The callback sees the whole buffer each time. For -3 the
                                    ' read waits up to mTimeout for another chunk and asks again;
                                    ' if that wait ends with nothing new, errorTimeout stops the
                                    ' loop and the bytes held so far are delivered.
                                    checkData = mCheckIncomingData(mByteRicevuti)
                                    Select Case checkData
                                        Case -2 'successo
                                            errorTimeout = True
                                        Case -1 'finito ma incompleto
                                            avanzato = True
                                        Case -3 'continuare a leggere
                                            initTimeout(mTimeout)
                                            Do
                                                If mStopReadWatcher Then Exit Sub
                                                Thread.Sleep(mReadIntervalTimeout)
                                                numByteAvailable = mSocketTCP.Available
                                                If numByteAvailable > 0 Then readByte(numByteAvailable)
                                                If numByteAvailable > 0 Then
                                                    Exit Do
                                                Else
                                                    errorTimeout = timeoutIsOver()
                                                End If
                                            Loop Until errorTimeout
                                        ' Any other value is taken as the total length to wait
                                        ' for, and is handled like FixedResponseLength below.
                                        Case Else
                                            fixedResponseLength = checkData
                                    End Select
                                    If checkData <> -3 Then Exit Do
                                Loop Until errorTimeout
                            End If
                        Else
                            fixedResponseLength = mFixedResponseLength
                            ' A first chunk of exactly the fixed length completes the response at
                            ' once.
                            If mByteRicevuti.Length = fixedResponseLength Then errorTimeout = True
                        End If

                        If Not errorTimeout Then
                            If avanzato Then
                                ' Keeps reading for as long as each pause of ReadIntervalTimeout
                                ' brings new bytes.
                                Do
                                    If mStopReadWatcher Then Exit Sub
                                    Thread.Sleep(mReadIntervalTimeout)
                                    numByteAvailable = mSocketTCP.Available
                                    If numByteAvailable = 0 Then Exit Do
                                    readByte(numByteAvailable)
                                Loop
                            Else
                                ' Waits up to mTimeout for the buffer to reach
                                ' fixedResponseLength, and only an exact match ends the wait
                                ' early. For example, with length 10 and 4 bytes first, a later
                                ' chunk of 6 ends it after one pause.
                                initTimeout(mTimeout)
                                Do Until timeoutIsOver()
                                    If mStopReadWatcher Then Exit Sub
                                    Thread.Sleep(mReadIntervalTimeout)
                                    numByteAvailable = mSocketTCP.Available
                                    If numByteAvailable > 0 Then readByte(numByteAvailable)
                                    If mByteRicevuti.Length = fixedResponseLength Then Exit Do
                                Loop
                            End If
                        End If

                        ' If Disconnect ran meanwhile, the state is no longer WaitingResponse and
                        ' the bytes are dropped without OnData.
                        If mState = ConnectionStates.WaitingResponse Then
                            mState = ConnectionStates.Connected
                            OnData(mByteRicevuti)
                        End If
                    End If
                Catch ex As IOTimeoutException
                    mState = ConnectionStates.Connected
                    OnTimeout()
                Catch ex As Exception
                    ' When the failure comes from Disconnect closing the stream, no error is
                    ' raised. The next WaitOne returns at once on the event Disconnect set, and
                    ' the loop exits on the stop flag.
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

    End Class
End Namespace
