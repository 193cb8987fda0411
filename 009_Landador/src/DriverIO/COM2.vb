' Drives a serial port through an RS232 object in two modes: a blocking one (ConnectSync,
' SendSync, ReceiveSync, DisconnectSync) that polls on the caller's thread, and an event-driven
' one where Connect starts a background watcher thread that sleeps until Receive signals it, then
' collects a reply and reports it through OnDataReceived, OnTimeout or OnError. Both modes decide
' where a reply ends by the same rules: a fixed length, a caller-supplied CheckIncomingData
' delegate, or a quiet gap of ReadIntervalTimeout milliseconds. They also share mByteRicevuti and
' the timer fields, so only one read may run on an instance at a time. The inherited flags
' mConnesso and mRicezione gate every operation and mark an asynchronous read as pending.
Imports System.IO.Ports
Imports System.IO

Namespace DriverIO
Public Class COM2
    Inherits ConnectionBase

    '----------------------------------------------
    Private Const READ_BUFFER_SIZE As Integer = 4096
    '----------------------------------------------
    Private mRS As New RS232
    '----------------------------------------------
    Private mEventReadWatcher As New System.Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Runs readWatcher; it waits on mEventReadWatcher, which Receive sets to start one read cycle
    ''' and Disconnect sets to wake it so it sees mStopReadWatcher; being auto-reset, each Set
    ''' releases a single wait.
    ''' </summary>
    Private mThreadReadWatcher As System.Threading.Thread
    ''' <summary>
    ''' Set by Disconnect and cleared by Connect; readWatcher checks it after each wake and inside
    ''' every polling loop and returns, ending the thread, and it also keeps errors raised during a
    ''' stop from being reported.
    ''' </summary>
    Private mStopReadWatcher As Boolean
    '----------------------------------------------
    Private mReadIntervalTimeout As Integer = 10
    ''' <summary>
    ''' mReadIntervalTimeout above is the sleep between buffer polls once data has started, and also
    ''' the quiet gap that ends a message in quiet-gap mode.
    ''' </summary>
    Private mReadTotalTimeoutMultiplier As Integer = 0
    ''' <summary>
    ''' Not handed to the port: it is the millisecond budget of this class's own polling loops. With
    ''' the default 0 the first-byte loop never runs, so every read reports a timeout until
    ''' SetTimeout or SetTimeouts gives a positive value.
    ''' </summary>
    Private mReadTotalTimeoutConstant As Integer = 0
    Private mWriteTotalTimeoutMultiplier As Integer = 1
    ''' <summary>
    ''' The write timeouts and the read multiplier are passed to the port unchanged on Connect,
    ''' ConnectSync and SetTimeouts.
    ''' </summary>
    Private mWriteTotalTimeoutConstant As Integer = 5000
    ''' <summary>
    ''' Integer.MinValue means no fixed length; any other value makes a read stop once exactly that
    ''' many bytes are collected.
    ''' </summary>
    Private mFixedResponseLength As Integer = Integer.MinValue
    ''' <summary>
    ''' Called with the bytes collected so far when no fixed length is set; its result picks how the
    ''' read ends.
    ''' </summary>
    Private mCheckIncomingData As CheckIncomingData = Nothing
    '----------------------------------------------
    Private mTimeStart As Long
    ''' <summary>
    ''' Deadline of the current polling loop: initTimeout stores the start time and the span in
    ''' ticks, and timeoutIsOver compares Now against their sum.
    ''' </summary>
    Private mTimeoutTicks As Long
    ''' <summary>
    ''' Bytes of the current reply. Each read assigns a new empty array and readByte grows it by
    ''' reallocation, so an array already handed to OnDataReceived or returned by ReceiveSync is not
    ''' altered by later reads.
    ''' </summary>
    Private mByteRicevuti() As Byte = {}

    Public Sub New(ByVal target As System.ComponentModel.ISynchronizeInvoke)
        MyBase.New(target)
    End Sub

    ''' <summary>
    ''' Connect and SetTimeouts overwrite the port settings they assign, so values set directly on
    ''' this object for those fields do not survive them.
    ''' </summary>
    Public ReadOnly Property RS() As RS232
        Get
            Return mRS
        End Get
    End Property

    ''' <summary>
    ''' Tempo di attesa dopo una ricezione prima di ritornare il messaggio
    ''' </summary>
    Public Property ReadIntervalTimeout() As Integer
        Get
            Return mReadIntervalTimeout
        End Get
        Set(ByVal value As Integer)
            ' The polling loops read the field on every pass, so they use a new value at once; the
            ' port itself gets it only at the next Connect, ConnectSync or SetTimeouts.
            mReadIntervalTimeout = value
        End Set
    End Property

    Public ReadOnly Property InBufferCount() As Integer
        Get
            If (mRS IsNot Nothing) Then
                ' Bytes waiting in the port buffer that have not yet been read into mByteRicevuti.
                Return mRS.InBufferCount
            Else
                Return 0
            End If
        End Get
    End Property

    Public Property FixedResponseLength() As Integer
        Get
            Return mFixedResponseLength
        End Get
        Set(ByVal value As Integer)
            ' Set back to Integer.MinValue to return to delegate or quiet-gap detection.
            mFixedResponseLength = value
        End Set
    End Property

    Public Property CheckIncomingData() As CheckIncomingData
        Get
            Return mCheckIncomingData
        End Get
        Set(ByVal value As CheckIncomingData)
            ' Leaving it Nothing while no fixed length is set makes each read end at the first
            ' quiet gap.
            mCheckIncomingData = value
        End Set
    End Property

    ''' <summary>
    ''' Every read starts by taking whatever is buffered, so stale bytes left here would become the
    ''' start of the next reply; does nothing while disconnected.
    ''' </summary>
    Public Sub ClearInputBuffer()
        If (mConnesso = False) Then
            Return
        End If
        mRS.ClearInputBuffer()
    End Sub

    ''' <summary>
    ''' Returns False without raising anything when disconnected. Write failures are reported
    ''' through OnError, using the wrapped exception's message when an IOException carries one, and
    ''' through OnException with the full text, then also return False, so callers only need to
    ''' check the result.
    ''' </summary>
    Overrides Function Send(ByVal bytes() As Byte) As Boolean

        If (mConnesso = False) Then
            Return False
        End If

        Try
            mRS.Write(bytes)
        Catch ex As IOException
            If (ex.InnerException Is Nothing) Then
                OnError(ex.Message)
            Else
                OnError(ex.InnerException.Message)
            End If
            OnException(ex.ToString())
            Return False
        Catch ex As Exception
            OnError(ex.Message)
            OnException(ex.ToString())
            Return False
        End Try

        Return True
    End Function

    Public Overloads Function Send(ByVal s As String) As Boolean
        ' ASCII encoding turns each character outside 0 to 127 into '?', so binary payloads should
        ' use the byte overload.
        Return Send(System.Text.Encoding.ASCII.GetBytes(s))
    End Function

    ''' <summary>
    ''' Unlike Send, throws when disconnected and lets write exceptions reach the caller.
    ''' </summary>
    Public Sub SendSync(ByVal bytes() As Byte)
        If (mConnesso = False) Then
            Throw New Exception("Port not connected")
        End If

        mRS.Write(bytes)
    End Sub

    Public Sub SendSync(ByVal s As String)
        SendSync(System.Text.Encoding.ASCII.GetBytes(s))
    End Sub

    Public Overloads Sub SendAndReceive(ByVal s As String)
        Dim risposta As Boolean = Send(s)
        ' Starts a read only if the send succeeded; the reply arrives later through the watcher's
        ' events, not as a result of this call.
        If (risposta) Then Receive()
    End Sub

    Overrides Sub SendAndReceive(ByVal bytes() As Byte)
        Dim risposta As Boolean = Send(bytes)
        If (risposta) Then Receive()
    End Sub

    ''' <summary>
    ''' Blocks until ReceiveSync finishes; nothing is caught, so a missing reply surfaces as
    ''' IOTimeoutException.
    ''' </summary>
    Public Function SendAndReceiveSync(ByVal bytes() As Byte) As Byte()
        SendSync(bytes)
        Return ReceiveSync()
    End Function

    ''' <summary>
    ''' Only marks the read as pending and wakes readWatcher, which does all the polling; ignored
    ''' when disconnected. The watcher reports data only if mRicezione is still True when its cycle
    ''' ends.
    ''' </summary>
    Public Overrides Sub Receive()
        If (mConnesso) Then
            mRicezione = True
            mEventReadWatcher.Set()
        End If
    End Sub

    ''' <summary>
    ''' Polls on the caller's thread: waits up to mReadTotalTimeoutConstant ms for a first byte and
    ''' throws IOTimeoutException if none comes, then extends the reply by exact fixed length, by
    ''' the CheckIncomingData verdict, or until a poll spaced mReadIntervalTimeout ms apart finds
    ''' nothing. Returns Nothing when disconnected. After the first byte, running out of time is not
    ''' an error: whatever was collected is returned.
    ''' </summary>
    Public Function ReceiveSync() As Byte()
        If (mConnesso) Then
            mRicezione = True
            Dim readIntervalTimeout As Integer = mReadIntervalTimeout
            '--------------------------------------------------------------
            mByteRicevuti = {}
            Try
                Dim stopLettura, aspettaFineTrasmissione As Boolean
                Dim lunghezzafissarisposta As Integer
                Dim numByteDisponibili As Integer = 0
                '-------------------------------------------------------------------------
                'Inizio ciclo di lettura
                '-------------------------------------------------------------------------
                initTimeout(mReadTotalTimeoutConstant)
                ' Polls every 3 ms. A 500 ms constant gives a span of 500 × 10,000 = 5,000,000
                ' ticks; with 0 the loop body never runs, numByteDisponibili stays 0 and the
                ' timeout below is thrown.
                Do While timeoutIsOver() = False
                    Threading.Thread.Sleep(3)
                    numByteDisponibili = mRS.InBufferCount
                    If numByteDisponibili > 0 Then Exit Do
                Loop
                If numByteDisponibili = 0 Then
                    mRicezione = False
                    Throw New IOTimeoutException("Timeout Port " & mRS.Port)
                End If
                readByte(numByteDisponibili)

                'Controlla se è attivo un controllo sui dati rx se si controlla
                stopLettura = False
                aspettaFineTrasmissione = False

                'se non viene passata una lunghezza fissa della risposta attivo il controllo sulla ricezione
                If mFixedResponseLength = Integer.MinValue Then

                    'controllo che non ci siano byte da leggere
                    If mCheckIncomingData Is Nothing Then
                        'se non è attivo un controllo sui dati non aggiorno piu' il timeout e aspetto che gli altri byte arrivino in modo sincrono
                        aspettaFineTrasmissione = True
                    Else
                        ' The delegate is called again after each new chunk for as long as it
                        ' answers WaitMessage; any other answer ends this loop after that call.
                        Do
                            Dim risultatoControllo As Integer = mCheckIncomingData(mByteRicevuti)
                            Select Case risultatoControllo
                                Case CheckIncomingDataResult.ExitLoop 'controllo. I dati in arrivo sono sufficienti
                                    stopLettura = True
                                Case CheckIncomingDataResult.WaitEndOfTransmission 'controllo e aspetto che finisca la trasmissione prima di uscire
                                    aspettaFineTrasmissione = True
                                Case CheckIncomingDataResult.WaitMessage
                                    ' Restarts the full timeout and waits for at least one more
                                    ' chunk; if time runs out, stopLettura becomes True and the
                                    ' bytes so far are returned as they are.
                                    initTimeout(mReadTotalTimeoutConstant)
                                    Do
                                        Threading.Thread.Sleep(mReadIntervalTimeout)
                                        numByteDisponibili = mRS.InBufferCount
                                        If numByteDisponibili > 0 Then readByte(numByteDisponibili)
                                        If numByteDisponibili > 0 Then Exit Do
                                        stopLettura = timeoutIsOver()
                                    Loop Until stopLettura = True

                                Case Else
                                    ' Any other return value is taken as the expected total byte
                                    ' count, which the timed loop below waits for.
                                    lunghezzafissarisposta = risultatoControllo
                            End Select
                            If risultatoControllo <> CheckIncomingDataResult.WaitMessage Then Exit Do
                        Loop While stopLettura = False
                    End If
                Else
                    lunghezzafissarisposta = mFixedResponseLength
                    ' If the first chunk already has exactly the fixed length the read ends here;
                    ' otherwise the timed loop below continues.
                    If mByteRicevuti.Length = lunghezzafissarisposta Then
                        stopLettura = True
                    End If
                End If

                '-------------------------------------------------------------------------
                'Fine ciclo di lettura
                '-------------------------------------------------------------------------
                If stopLettura = False Then
                    ' Quiet-gap mode keeps reading while each poll finds new bytes and stops at
                    ' the first empty one. No total timeout applies here, so a sender that never
                    ' pauses for mReadIntervalTimeout ms keeps this loop running.
                    If aspettaFineTrasmissione Then
                        Do
                            Threading.Thread.Sleep(mReadIntervalTimeout)
                            numByteDisponibili = mRS.InBufferCount
                            If numByteDisponibili = 0 Then Exit Do
                            readByte(numByteDisponibili)
                        Loop
                    Else
                        ' Length mode restarts the timer and exits early only when the count
                        ' equals the expected length exactly. Example: expected 8, chunks of 5 and
                        ' 3 stop at 8; chunks of 5 and 4 never match, so the loop runs until time
                        ' is over and returns 9 bytes.
                        initTimeout(mReadTotalTimeoutConstant)
                        Do While timeoutIsOver() = False
                            Threading.Thread.Sleep(mReadIntervalTimeout)
                            numByteDisponibili = mRS.InBufferCount
                            If numByteDisponibili > 0 Then readByte(numByteDisponibili)
                            If mByteRicevuti.Length = lunghezzafissarisposta Then Exit Do
                        Loop
                    End If
                End If

                mRicezione = False
                Return mByteRicevuti
            Catch ex As Exception
                ' The flag is cleared before rethrowing so it never stays set after a failed read.
                mRicezione = False
                Throw ex
            End Try
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens the port with the stored timeouts and no flow control, starts a new watcher thread and
    ''' raises OnConnected; nothing happens if already connected. An Open failure goes to OnError
    ''' and leaves the instance disconnected with no thread. nomeHost and port are not used.
    ''' </summary>
    Public Overrides Sub Connect(ByVal nomeHost As String, ByVal port As Integer, ByVal portCOM As Integer, ByVal baudRate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum)

        If (mConnesso = False) Then

            ' Waits for a watcher from an earlier connection to exit after Disconnect signalled
            ' it, so two watchers never share the event; skipped when Connect runs on that thread
            ' itself, where Join would never return.
            If (mThreadReadWatcher IsNot Nothing AndAlso mThreadReadWatcher IsNot Threading.Thread.CurrentThread) Then mThreadReadWatcher.Join()
            ' Discards a leftover signal so the new watcher does not start a read cycle before any
            ' Receive.
            mEventReadWatcher.Reset()
            mStopReadWatcher = False
            With mRS
                .Port = portCOM
                .BaudRate = baudRate
                .DataBit = dataBits
                .Parity = parity
                .StopBit = stopBits
                .BufferSize = READ_BUFFER_SIZE
                .FlowControl = FlowControlEnum.None
                .ReadIntervalTimeout = mReadIntervalTimeout
                ' The port gets 0 for the total-read constant; mReadTotalTimeoutConstant is spent
                ' only by this class's polling loops.
                .ReadTotalTimeoutConstant = 0
                .ReadTotalTimeoutMultiplier = mReadTotalTimeoutMultiplier
                .WriteTotalTimeoutConstant = mWriteTotalTimeoutConstant
                .WriteTotalTimeoutMultiplier = mWriteTotalTimeoutMultiplier
                Try
                    mRS.Open()
                Catch ex As Exception
                    OnError(ex.Message.ToString())
                    Return
                End Try
            End With
            mRicezione = False
            mConnesso = True
            ' A background thread does not keep the process alive; it copies the caller's UI
            ' culture so culture-dependent text produced on it matches the caller.
            mThreadReadWatcher = New System.Threading.Thread(AddressOf readWatcher)
            With mThreadReadWatcher
                .CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentUICulture
                .IsBackground = True
                .Start()
            End With
            OnConnected()
        End If
    End Sub

    ''' <summary>
    ''' Same port setup as Connect but with no watcher thread and no OnConnected; Open exceptions
    ''' reach the caller. Use it with the Sync methods and DisconnectSync, since a Receive here
    ''' would signal an event that no thread waits on.
    ''' </summary>
    Public Sub ConnectSync(ByVal nomeHost As String, ByVal port As Integer, ByVal portCOM As Integer, ByVal baudRate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum)
        If (mConnesso = False) Then
            With mRS
                .Port = portCOM
                .BaudRate = baudRate
                .DataBit = dataBits
                .Parity = parity
                .StopBit = stopBits
                .BufferSize = READ_BUFFER_SIZE
                .FlowControl = FlowControlEnum.None
                .ReadIntervalTimeout = mReadIntervalTimeout
                .ReadTotalTimeoutConstant = 0
                .ReadTotalTimeoutMultiplier = mReadTotalTimeoutMultiplier
                .WriteTotalTimeoutConstant = mWriteTotalTimeoutConstant
                .WriteTotalTimeoutMultiplier = mWriteTotalTimeoutMultiplier
                mRS.Open()
            End With
            mRicezione = False
            mConnesso = True
        End If
    End Sub

    Public Overrides Sub Disconnect()
        ' Clearing mRicezione first means a cycle that finishes now does not raise OnDataReceived;
        ' the stop flag plus the event wake or end the watcher. The thread is not joined here; the
        ' next Connect does that.
        mRicezione = False
        mStopReadWatcher = True
        mEventReadWatcher.Set()
        mRS.Close()
        mConnesso = False
    End Sub


    Public Sub DisconnectSync()
        ' Only closes the port and clears the flags; the watcher is not signalled, so this suits
        ' ConnectSync connections.
        mRicezione = False
        mRS.Close()
        mConnesso = False
    End Sub

    Public Overrides Sub SetTimeout(ByVal timeout As Integer)
        ' Sets only the polling budget in ms for the first byte and the timed loops; it takes
        ' effect at the next read.
        mReadTotalTimeoutConstant = timeout
    End Sub

    ''' <summary>
    ''' Stores all five values; the port receives all except the read-total constant, always 0, and
    ''' an open port applies them at once through SetTimeouts.
    ''' </summary>
    Public Sub SetTimeouts(ByVal readIntervalTimeout As Integer, ByVal readTotalTimeoutMultiplier As Integer, ByVal readTotalTimeoutConstant As Integer, ByVal writeTotalTimeoutMultiplier As Integer, ByVal writeTotalTimeoutConstant As Integer)
        mReadIntervalTimeout = readIntervalTimeout
        mReadTotalTimeoutMultiplier = readTotalTimeoutMultiplier
        mReadTotalTimeoutConstant = readTotalTimeoutConstant
        mWriteTotalTimeoutMultiplier = writeTotalTimeoutMultiplier
        mWriteTotalTimeoutConstant = writeTotalTimeoutConstant
        If (mRS Is Nothing = False) Then
            mRS.ReadIntervalTimeout = mReadIntervalTimeout
            mRS.ReadTotalTimeoutMultiplier = mReadTotalTimeoutMultiplier
            mRS.ReadTotalTimeoutConstant = 0
            mRS.WriteTotalTimeoutMultiplier = mWriteTotalTimeoutMultiplier
            mRS.WriteTotalTimeoutConstant = mWriteTotalTimeoutConstant
            If (mRS.IsOpen) Then mRS.SetTimeouts()
        End If
    End Sub

    ''' <summary>
    ''' Starts a deadline of the given milliseconds from now. The Static local keeps the last
    ''' argument for this instance, so the tick span is recomputed only when it changes, while the
    ''' start time is always reset.
    ''' </summary>
    Private Sub initTimeout(ByVal milliseconds As Integer)
        Static oldTimerMilliseconds As Integer = -1
        mTimeStart = Now.Ticks
        If (milliseconds <> oldTimerMilliseconds) Then
            mTimeoutTicks = milliseconds * TimeSpan.TicksPerMillisecond
            oldTimerMilliseconds = milliseconds
        End If
    End Sub

    Private Function timeoutIsOver() As Boolean
        ' Example: start 1,000,000 ticks and span 5,000,000 ticks give True once Now.Ticks reaches
        ' 6,000,000.
        Return (Now.Ticks >= mTimeoutTicks + mTimeStart)
    End Function

    ''' <summary>
    ''' Reads num bytes into the port's InputStream and appends its first num bytes. Example: with 3
    ''' bytes held and 5 new, the array is resized to upper bound 3 + 5 - 1 = 7 and indexes 3 to 7
    ''' are filled.
    ''' </summary>
    Private Sub readByte(ByVal num As Integer)
        mRS.Read(num)
        Dim nDati As Integer = mByteRicevuti.Length
        ReDim Preserve mByteRicevuti(nDati + num - 1)
        Array.Copy(mRS.InputStream, 0, mByteRicevuti, nDati, num)
    End Sub

    ''' <summary>
    ''' Watcher thread body: each signal runs one read cycle with the same rules as ReceiveSync, but
    ''' results go out as events: OnTimeout when no first byte arrives, OnDataReceived with the
    ''' bytes, or OnError and OnException. Afterwards it goes back to waiting, and it ends when
    ''' mStopReadWatcher is seen after a wake or inside any polling loop.
    ''' </summary>
    Private Sub readWatcher()
        Dim numByteDisponibili As Integer
        Dim stopLettura, aspettaFineTrasmissione As Boolean
        Dim lunghezzafissarisposta As Integer

        Do
            mEventReadWatcher.WaitOne()
            If (mStopReadWatcher) Then Exit Do
            mByteRicevuti = {}
            Try
                '-------------------------------------------------------------------------
                'Inizio ciclo di lettura
                '-------------------------------------------------------------------------
                'Timeout sulla ricezione del primo byte
                numByteDisponibili = 0
                initTimeout(mReadTotalTimeoutConstant)
                Do While timeoutIsOver() = False
                    ' Return rather than Exit Do ends the thread outright when a stop is requested
                    ' mid-poll.
                    If (mStopReadWatcher) Then Return
                    Threading.Thread.Sleep(3)
                    numByteDisponibili = mRS.InBufferCount
                    If numByteDisponibili > 0 Then Exit Do
                Loop
                If numByteDisponibili = 0 Then
                    mRicezione = False
                    ' A first-byte timeout is an event here, not an exception, and Continue Do
                    ' goes back to waiting for the next Receive.
                    OnTimeout()
                    Continue Do
                End If

                readByte(numByteDisponibili)

                'Controlla se è attivo un controllo sui dati rx se si controlla
                stopLettura = False
                aspettaFineTrasmissione = False

                'se non viene passata una lunghezza fissa della risposta attivo il controllo sulla ricezione
                If mFixedResponseLength = Integer.MinValue Then
                    'controllo che non ci siano byte da leggere
                    If mCheckIncomingData Is Nothing Then
                        'entro nel controllo senza controllo dati in arrivo
                        'se non è attivo un controllo sui dati non aggiorno piu' il timeout e aspetto che gli altri byte arrivino in modo sincrono
                        aspettaFineTrasmissione = True
                    Else
                        'entro nel caso di controllo dati in arrivo attivo
                        Do
                            Dim risultatoControllo As Integer = mCheckIncomingData(mByteRicevuti)
                            Select Case risultatoControllo
                                Case CheckIncomingDataResult.ExitLoop
                                    stopLettura = True
                                Case CheckIncomingDataResult.WaitEndOfTransmission
                                    aspettaFineTrasmissione = True
                                Case CheckIncomingDataResult.WaitMessage
                                    'reinizializzo il timeout e continuo
                                    initTimeout(mReadTotalTimeoutConstant)
                                    Do
                                        If (mStopReadWatcher) Then Return
                                        Threading.Thread.Sleep(mReadIntervalTimeout)
                                        numByteDisponibili = mRS.InBufferCount
                                        If numByteDisponibili > 0 Then readByte(numByteDisponibili)
                                        If numByteDisponibili > 0 Then Exit Do
                                        stopLettura = timeoutIsOver()
                                    Loop Until stopLettura = True
                                Case Else
                                    lunghezzafissarisposta = risultatoControllo
                            End Select
                            If risultatoControllo <> CheckIncomingDataResult.WaitMessage Then Exit Do
                        Loop While stopLettura = False
                    End If
                Else
                    lunghezzafissarisposta = mFixedResponseLength
                    If mByteRicevuti.Length = lunghezzafissarisposta Then
                        stopLettura = True
                    End If
                End If

                '-------------------------------------------------------------------------
                'Fine ciclo di lettura
                '-------------------------------------------------------------------------
                If stopLettura = False Then
                    If aspettaFineTrasmissione Then
                        Do
                            If (mStopReadWatcher) Then Return
                            Threading.Thread.Sleep(mReadIntervalTimeout)
                            numByteDisponibili = mRS.InBufferCount
                            If numByteDisponibili = 0 Then Exit Do
                            readByte(numByteDisponibili)
                        Loop
                    Else
                        initTimeout(mReadTotalTimeoutConstant)
                        Do While timeoutIsOver() = False
                            If (mStopReadWatcher) Then Return
                            Threading.Thread.Sleep(mReadIntervalTimeout)
                            numByteDisponibili = mRS.InBufferCount
                            If numByteDisponibili > 0 Then readByte(numByteDisponibili)
                            If mByteRicevuti.Length = lunghezzafissarisposta Then Exit Do
                        Loop
                    End If
                End If

                ' mRicezione is False here if Disconnect ran during the cycle, so the collected
                ' bytes are dropped instead of reported.
                If mRicezione Then
                    mRicezione = False
                    OnDataReceived(mByteRicevuti)
                End If
            Catch ex As IOTimeoutException
                mRicezione = False
                OnTimeout()
            Catch ex As Exception
                ' Failures while a stop is requested are not reported, so closing the port during
                ' a cycle raises no OnError.
                If (mStopReadWatcher = False) Then
                    mRicezione = False
                    If (ex.InnerException Is Nothing) Then
                        OnError(ex.Message)
                    Else
                        OnError(ex.InnerException.Message)
                    End If
                    OnException(ex.ToString())
                End If
            End Try
        Loop
    End Sub
End Class
End Namespace
