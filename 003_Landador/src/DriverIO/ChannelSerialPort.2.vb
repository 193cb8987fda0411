' Serial-port channel. Connect opens a SerialPort from SerialParameters and starts a background
' reader thread, and Send writes on the caller's thread. Receive moves the state to
' WaitingResponse and wakes the reader through an AutoResetEvent. For each wake-up the reader
' collects one response into a growing array, ends it by a fixed length, a CheckIncomingData
' result or a pause, and raises OnData, OnTimeout or OnError on the reader thread. Disconnect sets
' a stop flag and the event so the reader exits, and the next Connect joins that thread before
' starting another.
Imports System.IO.Ports
Imports System.Timers

Namespace DriverIO
    Public Class ChannelSerialPort
        Inherits Landador.DriverIO.ChannelPh

#Region "Private constants"
        Private Const READ_BUFFER_SIZE As Integer = 16384
#End Region

#Region "Private variables"
        ''' <summary>
        ''' The only constructor overwrites this default with the caller's parameters.
        ''' </summary>
        Private mParameters As SerialParameters = New SerialParameters(1, 9600, 1, StopBitEnum.One, ParityEnum.None)
        Private mSerialPort As IO.Ports.SerialPort
        '
        Private mReadBuffer(READ_BUFFER_SIZE) As Byte
        ''' <summary>
        ''' In milliseconds: how long the reader waits for a first byte, and for the rest when an
        ''' expected length is known. Connect also copies it into the port's read and write
        ''' timeouts.
        ''' </summary>
        Private mTimeout As Integer = 1000
        Private WithEvents mTmrTimeout As System.Timers.Timer = New System.Timers.Timer(mTimeout)
        Private mErrorMsg As String
        ''' <summary>
        ''' Receive sets it to start one read cycle, and Disconnect sets it so the reader wakes and
        ''' sees mStopReadWatcher. Being auto-reset, each Set releases one WaitOne.
        ''' </summary>
        Private mEventReadWatcher As Threading.AutoResetEvent = New Threading.AutoResetEvent(False)
        Private mThreadReadWatcher As System.Threading.Thread
        Private mStopReadWatcher As Boolean
        ''' <summary>
        ''' Poll interval in milliseconds once a response has begun. In pause mode, one poll that
        ''' finds no new bytes ends the response.
        ''' </summary>
        Private mReadIntervalTimeout As Integer = 30
        ''' <summary>
        ''' Int32.MinValue means no fixed length. Any other value ends a response when the collected
        ''' byte count equals it.
        ''' </summary>
        Private mFixedResponseLength As Integer = Int32.MinValue
        ''' <summary>
        ''' Called with the bytes gathered so far. readWatcher reads -2 as complete, -1 as read
        ''' until a pause, -3 as incomplete and waiting for more, and any other value as the
        ''' expected total length.
        ''' </summary>
        Private mCheckIncomingData As Landador.DriverIO.CheckIncomingData = Nothing
        '
        Private mLock As Object = New Object
        ''' <summary>
        ''' Start and length of the current wait, both in ticks (1 ms is 10,000 ticks), set by
        ''' initTimeout.
        ''' </summary>
        Private mTimeStart As Long
        Private mTimeoutTicks As Long
        ''' <summary>
        ''' The response being collected. Each cycle starts it empty, and readByte appends to it.
        ''' </summary>
        Private mByteRicevuti() As Byte = New [Byte]() {}
#End Region

#Region "Constructor"
        Public Sub New(ByVal parameters As SerialParameters)
            Me.mParameters = parameters
        End Sub
#End Region


#Region "Public properties"
        Public ReadOnly Property SerialPort() As System.IO.Ports.SerialPort
            Get
                Return Me.mSerialPort
            End Get
        End Property
        '
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            MyBase.Dispose(disposing)
            If (Me.mTmrTimeout IsNot Nothing) Then
                Me.mTmrTimeout.Stop()
                Me.mTmrTimeout.Dispose()
            End If
        End Sub
        '
        Public Property Parameters() As SerialParameters
            Get
                Return Me.mParameters
            End Get
            Set(ByVal value As SerialParameters)
                Me.mParameters = value
            End Set
        End Property
        '
        Public Property ReadIntervalTimeout() As Integer
            Get
                Return Me.mReadIntervalTimeout
            End Get
            Set(ByVal value As Integer)
                Me.mReadIntervalTimeout = value
            End Set
        End Property
        '
        Public ReadOnly Property InBufferCount() As Integer
            Get
                If (Me.mSerialPort IsNot Nothing) Then
                    Return Me.mSerialPort.BytesToRead
                Else
                    Return 0
                End If
            End Get
        End Property

        Public Property FixedResponseLength() As Integer
            Get
                Return Me.mFixedResponseLength
            End Get
            Set(ByVal value As Integer)
                Me.mFixedResponseLength = value
            End Set
        End Property
        '
        Public Property CheckIncomingData() As Landador.DriverIO.CheckIncomingData
            Get
                Return Me.mCheckIncomingData
            End Get
            Set(ByVal value As Landador.DriverIO.CheckIncomingData)
                Me.mCheckIncomingData = value
            End Set
        End Property
#End Region

#Region "Public Methods"
        ''' <summary>
        ''' Acts only in Connected, not while a response is awaited, so it never takes bytes the
        ''' reader is collecting. It discards whatever BytesToRead reports at that moment.
        ''' </summary>
        Public Overloads Sub ClearInputBuffer()
            '
            If (Me.mState = ConnectionStates.Connected) Then
                Dim i As Integer = 0
                i = mSerialPort.BytesToRead()
                If (i > 0) Then
                    Dim bytes(i - 1) As Byte
                    mSerialPort.Read(bytes, 0, i)
                End If
            End If
        End Sub
        '
        Private Sub mTmrTimeout_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles mTmrTimeout.Elapsed
            Me.mTmrTimeout.Stop()
            mState = ConnectionStates.Connected
            MyBase.OnTimeout()
        End Sub
        '
        Public Overrides Function Send(ByVal bytes As Byte()) As Boolean
            If (mState <> ConnectionStates.Connected) Then
                Return False
            Else
                Try
                    Me.OnLog(bytes, True)
                    mSerialPort.Write(bytes, 0, bytes.Length)
                Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is TimeoutException OrElse TypeOf ex Is InvalidOperationException
                    If (ex.InnerException Is Nothing) Then
                        MyBase.OnError(ex.Message)
                    Else
                        MyBase.OnError(ex.InnerException.Message)
                    End If
                    Return False
                End Try
                Return True
            End If
        End Function
        '
        Public Overloads Sub SendAndReceive(ByVal s As String)
            If (Me.Send(s)) Then
                Me.Receive()
            End If
        End Sub
        '
        Public Overrides Sub SendAndReceive(bytes() As Byte)
            If (Me.Send(bytes)) Then
                Me.Receive()
            End If
        End Sub
        '
        Public Overrides Sub Receive()
            If (mState = ConnectionStates.Connected) Then
                mState = ConnectionStates.WaitingResponse
                mEventReadWatcher.Set()
            End If
        End Sub
        '
        Public Overrides Sub Connect()
            If (mState = ConnectionStates.Disconnected) Then
                Try

                    ' Waits for the previous reader thread to end before a new one starts. The
                    ' join is skipped when Connect runs on that reader thread itself, for example
                    ' from a callback, where it would wait on itself forever.
                    If mThreadReadWatcher IsNot Nothing AndAlso mThreadReadWatcher IsNot Threading.Thread.CurrentThread Then
                        mThreadReadWatcher.Join()
                    End If
                    ' Clears a signal left by Disconnect, so the new reader waits for the first
                    ' Receive instead of running a cycle at once.
                    mEventReadWatcher.Reset()
                    mStopReadWatcher = False
                    SyncLock mLock
                        mSerialPort = New System.IO.Ports.SerialPort()
                        With mSerialPort
                            ' Example: a port number of 3 gives the name COM3.
                            .PortName = "COM" & Me.mParameters.Port
                            .BaudRate = Me.mParameters.BaudRate
                            .DataBits = Me.mParameters.DataBits
                            .Parity = Me.mParameters.Parity

                            Select Case Me.mParameters.StopBits
                                Case StopBitEnum.OneAndHalf
                                    .StopBits = System.IO.Ports.StopBits.OnePointFive
                                Case StopBitEnum.Two
                                    .StopBits = System.IO.Ports.StopBits.Two
                                Case Else
                                    .StopBits = System.IO.Ports.StopBits.One
                            End Select
                            .ReadBufferSize = READ_BUFFER_SIZE
                            .WriteBufferSize = READ_BUFFER_SIZE
                            ' A FlowControl value outside these three leaves the SerialPort's
                            ' default handshake.
                            Select Case Me.mParameters.FlowControl
                                Case FlowControlEnum.None
                                    .Handshake = System.IO.Ports.Handshake.None
                                Case FlowControlEnum.XOnXOff
                                    .Handshake = System.IO.Ports.Handshake.XOnXOff
                                Case FlowControlEnum.Hardware
                                    .Handshake = System.IO.Ports.Handshake.RequestToSend
                            End Select
                            ' Set only here, so a later SetTimeout does not change these port
                            ' timeouts.
                            .ReadTimeout = mTimeout
                            .WriteTimeout = mTimeout
                        End With
                        ' If Open fails, the state stays Disconnected and no reader starts. Return
                        ' also releases mLock.
                        Try
                            mSerialPort.Open()
                        Catch exOpen As Exception
                            MyBase.OnError(exOpen.Message.ToString)
                            Return
                        End Try
                        ' Set before the reader starts and before OnConnected, so a handler can
                        ' call Send or Receive at once. OnConnected runs while mLock is held.
                        mState = ConnectionStates.Connected
                        mThreadReadWatcher = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf readWatcher))
                        With mThreadReadWatcher
                            .CurrentUICulture = Me.UICulture
                            .CurrentCulture = Me.Culture
                            .IsBackground = True
                            .Start()
                        End With
                        MyBase.OnConnected()
                    End SyncLock

                Catch ex As System.Net.Sockets.SocketException
                    MyBase.OnError(Landador.Testi.TestiDLL.ErrorCode & ": " & ex.ErrorCode & " - " & ex.Message)
                End Try
            End If
        End Sub
        '
        Public Overrides Sub Disconnect()
            ' The flag and the signal are set before mLock is taken, so the reader leaves WaitOne
            ' or stops at its next check while the port closes. The thread is joined by the next
            ' Connect, not here.
            Me.mStopReadWatcher = True
            Me.mEventReadWatcher.Set()
            SyncLock mLock
                Me.mTmrTimeout.Stop()
                mState = ConnectionStates.Disconnected
                If (Me.mSerialPort IsNot Nothing) Then
                    ' A reader still polling then fails on the null port, and readWatcher drops
                    ' that error because the stop flag is set.
                    Me.mSerialPort.Close()
                    Me.mSerialPort = Nothing
                End If
            End SyncLock
        End Sub
        '
        Public Sub ChangeSettings(ByVal parameters As Landador.DriverIO.SerialParameters, ByVal sleep As Integer)
            '
            Me.mParameters = parameters
            '
            If (sleep > 0) Then
                System.Threading.Thread.Sleep(sleep)
            End If
            '
            With mSerialPort
                If (.IsOpen) Then
                    .Close()
                    '
                    .BaudRate = Me.mParameters.BaudRate
                    .DataBits = Me.mParameters.DataBits
                    .Parity = Me.mParameters.Parity
                    Select Case Me.mParameters.StopBits
                        Case StopBitEnum.OneAndHalf
                            .StopBits = System.IO.Ports.StopBits.OnePointFive
                        Case StopBitEnum.Two
                            .StopBits = System.IO.Ports.StopBits.Two
                        Case Else
                            .StopBits = System.IO.Ports.StopBits.One
                    End Select

                    Try
                        Me.mSerialPort.Open()
                    Catch exOpen As Exception
                        ' A failed reopen tears the channel down through Disconnect before the
                        ' error is reported.
                        Me.Disconnect()
                        MyBase.OnError(exOpen.Message.ToString)
                        Return
                    End Try
                Else
                    .PortName = "COM" & Me.mParameters.Port
                End If
            End With
        End Sub
        '
        Public Overrides Sub SetTimeout(ByVal timeout As Integer)
            Me.mTimeout = timeout
            Me.mTmrTimeout.Interval = timeout
        End Sub
#End Region

#Region "Private Methods"
        ''' <summary>
        ''' timeoutIsOver becomes true once Now reaches the start plus the length. Example: 1000 ms
        ''' gives 10,000,000 ticks.
        ''' </summary>
        Private Sub initTimeout(ByVal milliseconds As Integer)
            Me.mTimeStart = Now.Ticks
            Me.mTimeoutTicks = milliseconds * TimeSpan.TicksPerMillisecond
        End Sub
        '
        Private Function timeoutIsOver() As Boolean
            Return (Now.Ticks >= Me.mTimeoutTicks + Me.mTimeStart)
        End Function
        '
        Private Function endResponse() As Boolean
            SyncLock mLock
                If Me.mState = ConnectionStates.WaitingResponse Then
                    Me.mState = ConnectionStates.Connected
                    Return True
                End If
                Return False
            End SyncLock
        End Function
        '
        Private Sub readByte(ByVal num As Integer)
            Dim nBytes As Integer = 0
            nBytes = Me.mByteRicevuti.Length
            ReDim Preserve Me.mByteRicevuti(nBytes + num - 1)
            Dim bytes(num - 1) As Byte
            '
            Me.mSerialPort.Read(bytes, 0, num)
            Array.Copy(bytes, 0, Me.mByteRicevuti, nBytes, num)
        End Sub
        '
        Private Sub readWatcher()
            Threading.Thread.CurrentThread.CurrentUICulture = Me.UICulture
            Threading.Thread.CurrentThread.CurrentCulture = Me.Culture
            '
            Dim bytesToRead As Integer
            Dim NotifyAndStartWait As Boolean
            Dim IsToCheckIncomingData As Boolean
            Dim mCheckIncomingDataResult As Integer
            '
            Do
                mEventReadWatcher.WaitOne()
                If Me.mStopReadWatcher Then
                    Exit Do
                End If
                ' An upper bound of -1 gives a new empty array, so the array handed to OnData in
                ' the previous cycle stays unchanged.
                ReDim Me.mByteRicevuti(-1)
                '
                Try
                    '
                    Me.initTimeout(Me.mTimeout)
                    '
                    Do Until Me.timeoutIsOver
                        ' Phase one polls every 3 ms until a first byte arrives or mTimeout
                        ' passes. Exit Sub ends the thread without raising anything when it is
                        ' stopping.
                        If Me.mStopReadWatcher Then
                            Exit Sub
                        End If
                        System.Threading.Thread.Sleep(3)
                        bytesToRead = Me.mSerialPort.BytesToRead
                        If bytesToRead > 0 Then
                            Exit Do
                        End If
                    Loop
                    '
                    If bytesToRead = 0 Then
                        ' No byte arrived within mTimeout, so the state returns to Connected and
                        ' OnTimeout is raised, with no data callback.
                        Me.endResponse()
                        MyBase.OnTimeout()
                    Else
                        Me.readByte(bytesToRead)
                        NotifyAndStartWait = False
                        IsToCheckIncomingData = False
                        If Me.mFixedResponseLength = Int32.MinValue Then                                        'VARIABLE RESPONSE
                            If Me.mCheckIncomingData Is Nothing Then                                            'NO DELEGATE
                                ' With no fixed length and no delegate, the response ends at the
                                ' first poll that finds no new bytes.
                                IsToCheckIncomingData = True
                            Else                                                                                'DELEGATE
                                Do
                                    ' The delegate always sees every byte collected so far, so
                                    ' after a -3 it is called again with the longer array.
                                    Dim incomingResult As Integer = Me.mCheckIncomingData(Me.mByteRicevuti)     'READ RESULT
                                    Select Case incomingResult
                                        Case -2                                                                 'End of message: notify all incoming data
                                            NotifyAndStartWait = True
                                        Case -1                                                                 'End of message: wait for a pause
                                            IsToCheckIncomingData = True
                                        Case -3                                                                 'Reset the checkincomingdata loop and wait from the first byte
                                            ' The wait restarts, and every ReadIntervalTimeout ms
                                            ' any new bytes are appended and the delegate is asked
                                            ' again. If mTimeout passes with nothing new, or the
                                            ' port is gone, the bytes held go on to delivery as
                                            ' they are.
                                            Me.initTimeout(Me.mTimeout)                                         'The answer was not recognized as a full message: read more bytes
                                            Do
                                                If Me.mStopReadWatcher Then
                                                    Exit Sub
                                                End If
                                                System.Threading.Thread.Sleep(Me.mReadIntervalTimeout)
                                                '
                                                If Me.mSerialPort Is Nothing Then
                                                    NotifyAndStartWait = True
                                                    Exit Do
                                                End If
                                                '
                                                bytesToRead = Me.mSerialPort.BytesToRead
                                                If bytesToRead > 0 Then
                                                    Me.readByte(bytesToRead)
                                                End If
                                                If bytesToRead > 0 Then
                                                    Exit Do
                                                Else
                                                    NotifyAndStartWait = Me.timeoutIsOver
                                                End If
                                            Loop Until NotifyAndStartWait = True
                                        ' Any other value is the expected total length. Example:
                                        ' 12 with 4 bytes held keeps reading until 12 are
                                        ' collected or mTimeout passes.
                                        Case Else
                                            '
                                            'Expected length of the answer: read bytes until it is reached
                                            '
                                            mCheckIncomingDataResult = incomingResult
                                    End Select
                                    If incomingResult <> -3 Then
                                        Exit Do
                                    End If
                                Loop Until NotifyAndStartWait = True
                            End If
                        Else                                                                                    'FIXED LENGTH READ INCOMING DATA
                            ' Delivery is immediate only when the first read already holds exactly
                            ' this many bytes.
                            mCheckIncomingDataResult = Me.mFixedResponseLength                                  'As many bytes as the length that you provided
                            If Me.mByteRicevuti.Length = mCheckIncomingDataResult Then
                                NotifyAndStartWait = True
                            End If
                        End If
                        '
                        If Not NotifyAndStartWait Then
                            ' Pause mode keeps appending until a poll finds nothing new, with no
                            ' overall time limit while bytes keep arriving.
                            If IsToCheckIncomingData Then
                                Do
                                    If Me.mStopReadWatcher Then
                                        Exit Sub
                                    End If
                                    System.Threading.Thread.Sleep(Me.mReadIntervalTimeout)
                                    bytesToRead = Me.mSerialPort.BytesToRead
                                    If bytesToRead = 0 Then
                                        Exit Do
                                    End If
                                    '
                                    Me.readByte(bytesToRead)
                                Loop
                            Else
                                ' Length mode restarts the wait and stops early only when the
                                ' count equals the expected length exactly. Otherwise whatever has
                                ' arrived by the timeout goes to OnData, not OnTimeout.
                                Me.initTimeout(Me.mTimeout)
                                Do Until Me.timeoutIsOver
                                    If Me.mStopReadWatcher Then
                                        Exit Sub
                                    End If
                                    System.Threading.Thread.Sleep(Me.mReadIntervalTimeout)
                                    bytesToRead = Me.mSerialPort.BytesToRead
                                    If bytesToRead > 0 Then
                                        Me.readByte(bytesToRead)
                                    End If
                                    If Me.mByteRicevuti.Length = mCheckIncomingDataResult Then
                                        Exit Do
                                    End If
                                Loop
                            End If
                        End If
                        '
                        If (Me.mState = ConnectionStates.WaitingResponse) Then
                            ' Delivery only happens while the state is still WaitingResponse, so
                            ' nothing is reported after Disconnect. Connected is set before
                            ' OnData, so its handlers can send and receive again.
                            Me.mState = ConnectionStates.Connected
                            '
                            Me.OnData(Me.mByteRicevuti)
                        End If
                    End If
                Catch ex As IOTimeoutException
                    Me.endResponse()
                    MyBase.OnTimeout()
                Catch ex As System.Exception
                    ' While stopping, the error is dropped. The loop then returns to WaitOne,
                    ' which the event set by Disconnect releases at once, and the stop check ends
                    ' the thread.
                    If Me.mStopReadWatcher Then
                        'Ferma tutto
                    Else
                        ' Any other failure restores Connected and reports the inner exception's
                        ' message when there is one.
                        Me.endResponse()
                        If ex.InnerException Is Nothing Then
                            MyBase.OnError(ex.Message)
                        Else
                            MyBase.OnError(ex.InnerException.Message)
                        End If
                    End If
                End Try
            Loop
        End Sub
#End Region

    End Class
End Namespace
