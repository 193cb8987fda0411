' Serial-port channel on RS232 with two modes that share the port and mState. In the asynchronous
' mode, Connect opens the port and starts a background ReceiveThread. Send writes, Receive sets
' mState to WaitingResponse and signals waitDataEvent, and the thread gathers the reply and
' reports it through OnData, OnTimeout or OnError. The Sync methods do the same work on the
' caller's thread, returning data or throwing. The port's own total read timeout is always set to
' 0. The overall wait is timed in software from mReadTotalTimeoutConstant, and a reply ends by
' FixedResponseLength, by CheckIncomingData, or when the line goes quiet.
Namespace DriverIO
Public Class ChannelSerial
    Inherits ChannelPh

#Region " Private "

    Private mRs As New RS232
    Private params As New SerialParameters(1, 9600, 1, StopBitEnum.One, ParityEnum.None)
    ''' <summary>
    ''' AutoResetEvent: each Set releases one WaitOne in ReceiveThread and then clears itself.
    ''' Receive sets it to start a read, and Disconnect sets it to make the thread exit.
    ''' </summary>
    Private waitDataEvent As New System.Threading.AutoResetEvent(False)
    Private wThread As System.Threading.Thread
    ''' <summary>
    ''' Set by Disconnect and checked by every ReceiveThread loop, so the thread stops at its next
    ''' check. Connect clears it before starting a new thread.
    ''' </summary>
    Private disposo As Boolean

    ''' <summary>
    ''' Timeouts are in milliseconds. mReadIntervalTimeout is both the port setting and the polling
    ''' sleep used to detect a quiet line.
    ''' </summary>
    Private mReadIntervalTimeout As Integer = 10
    Private mReadTotalTimeoutMultiplier As Integer = 0
    ''' <summary>
    ''' Software total timeout, changed by SetTimeout or SetTimeouts. With the default 0, a timed
    ''' wait expires as soon as it starts, so Receive reports a timeout at once and ReceiveSync
    ''' throws.
    ''' </summary>
    Private mReadTotalTimeoutConstant As Integer = 0
    Private mWriteTotalTimeoutMultiplier As Integer = 1
    Private mWriteTotalTimeoutConstant As Integer = 5000

    ''' <summary>
    ''' Integer.MinValue marks "no fixed length", so framing falls back to CheckIncomingData.
    ''' </summary>
    Private mFixedResponseLength As Integer = Integer.MinValue
    Private mCheckIncomingData As CheckIncomingData = Nothing
    ''' <summary>
    ''' Both values are in DateTime ticks (100 ns each), so 1 ms equals 10000 ticks.
    ''' </summary>
    Private mTimeoutStart As Long
    Private mTimeoutInterval As Long
    ''' <summary>
    ''' Holds the reply being built. It is emptied at each receive and grown by AccumulateData.
    ''' </summary>
    Private mDataBuffer() As Byte = New Byte() {}

#End Region

#Region " Costruttore "

    Public Sub New(ByVal parameters As SerialParameters)
        params = parameters
    End Sub

#End Region

#Region " Public "

    Public ReadOnly Property RS() As RS232
        Get
            Return mRs
        End Get
    End Property

    Public Property Parameters() As SerialParameters
        Get
            Return params
        End Get
        Set(ByVal value As SerialParameters)
            params = value
        End Set
    End Property

    Public Property ReadIntervalTimeout() As Integer
        Get
            Return mReadIntervalTimeout
        End Get
        Set(ByVal value As Integer)
            mReadIntervalTimeout = value
        End Set
    End Property

    Public ReadOnly Property InBufferCount() As Integer
        Get
            If mRs IsNot Nothing Then
                Return mRs.InBufferCount
            End If
            Return 0
        End Get
    End Property

    Public Property FixedResponseLength() As Integer
        Get
            Return mFixedResponseLength
        End Get
        Set(ByVal Value As Integer)
            mFixedResponseLength = Value
        End Set
    End Property
    Public Property CheckIncomingData() As CheckIncomingData
        Get
            Return mCheckIncomingData
        End Get
        Set(ByVal Value As CheckIncomingData)
            mCheckIncomingData = Value
        End Set
    End Property
    ''' <summary>
    ''' Only acts in the Connected state, so bytes are never discarded while a response is being
    ''' awaited.
    ''' </summary>
    Public Sub ClearInputBuffer()
        If mState = ConnectionStates.Connected Then
            mRs.ClearInputBuffer()
        End If
    End Sub
    ''' <summary>
    ''' Refused in any state other than Connected, including WaitingResponse, so a new send cannot
    ''' overlap a pending reply. Failures are reported through OnError, preferring the inner
    ''' exception's message, and return False.
    ''' </summary>
    Public Overrides Function Send(ByVal bytes() As Byte) As Boolean

        If mState <> ConnectionStates.Connected Then
            Return False
        End If

        Try
            OnLog(bytes, True)
            mRs.Write(bytes)
        Catch ioex As System.IO.IOException
            If ioex.InnerException Is Nothing Then
                MyBase.OnError(ioex.Message)
            Else
                MyBase.OnError(ioex.InnerException.Message)
            End If
            Return False
        Catch ex As Exception
            MyBase.OnError(ex.Message)
            Return False
        End Try

        Return True
    End Function
    ''' <summary>
    ''' Unlike Send, this does not log and throws instead of reporting through OnError.
    ''' </summary>
    Public Sub SendSync(ByVal bytes() As Byte)

        If mState <> ConnectionStates.Connected Then
            Throw New Exception(fmtmsg(findstring(637), "ChannelSerial", findstring(639)))
        End If

        mRs.Write(bytes)
    End Sub
    Public Sub SendSync(ByVal s As String)
        SendSync(System.Text.Encoding.ASCII.GetBytes(s))
    End Sub

    Public Overloads Sub SendAndReceive(ByVal s As String)
        If Send(s) Then
            Receive()
        End If
    End Sub

    ''' <summary>
    ''' A reply is awaited only if the write succeeded.
    ''' </summary>
    Public Overrides Sub SendAndReceive(ByVal bytes() As Byte)
        If Send(bytes) Then
            Receive()
        End If
    End Sub

    Public Function SendAndReceiveSync(ByVal bytes() As Byte) As Byte()
        SendSync(bytes)
        Return ReceiveSync()
    End Function

    ''' <summary>
    ''' Does no reading itself. It hands the wait to ReceiveThread and does nothing unless
    ''' Connected.
    ''' </summary>
    Public Overrides Sub Receive()
        If mState = ConnectionStates.Connected Then
            mState = ConnectionStates.WaitingResponse
            waitDataEvent.Set()
        End If
    End Sub
    ''' <summary>
    ''' Polls every 5 ms until bytes arrive or the total timeout passes. It then sleeps one read
    ''' interval at a time until the count stops changing. Example with a 10 ms interval: counts of
    ''' 4, then 12, then 12 read 12 bytes. Every path restores Connected, and the method returns
    ''' Nothing when the channel was not Connected.
    ''' </summary>
    Public Function ReceiveSync() As Byte()
        If mState = ConnectionStates.Connected Then
            mState = ConnectionStates.WaitingResponse

            Dim readIntervalTimeout As Integer = mReadIntervalTimeout
            Dim startTime As Long = Now.Ticks
            Dim dataLen, newDataLen As Integer

            Try

                dataLen = 0
                Do Until Now.Ticks - startTime >= mReadTotalTimeoutConstant * 10000L
                    System.Threading.Thread.Sleep(5)
                    dataLen = mRs.InBufferCount
                    If dataLen > 0 Then
                        Exit Do
                    End If
                Loop
                If dataLen > 0 Then
                    Do
                        newDataLen = dataLen
                        System.Threading.Thread.Sleep(readIntervalTimeout)
                        dataLen = mRs.InBufferCount
                    Loop While dataLen <> newDataLen

                    ' Read fills mRs.InputStream, from which the reply is copied.
                    mRs.Read(dataLen)

                    Dim response(dataLen - 1) As Byte
                    Array.Copy(mRs.InputStream, response, dataLen)
                    mState = ConnectionStates.Connected
                    Return response

                Else
                    mState = ConnectionStates.Connected
                    Throw New IOTimeoutException(fmtmsg(findstring(637), "ChannelSerial", findstring(640)) & mRs.Port)
                End If
            Catch ex As Exception
                mState = ConnectionStates.Connected
                Throw ex
            End Try
        End If
        Return Nothing
    End Function

    Public Overrides Sub Connect()
        If mState = ConnectionStates.Disconnected Then

            ' The previous receive thread must have ended, and any leftover signal be cleared,
            ' before a new thread starts.
            If wThread IsNot Nothing AndAlso wThread IsNot System.Threading.Thread.CurrentThread Then
                ' The Join is skipped when Connect runs on the receive thread itself, which would
                ' otherwise wait on itself.
                wThread.Join()
            End If
            waitDataEvent.Reset()
            disposo = False
            With mRs
                .Port = params.Port
                .BaudRate = params.BaudRate
                .DataBit = params.DataBits
                .Parity = params.Parity
                .StopBit = params.StopBits
                .BufferSize = 4096
                .FlowControl = params.FlowControl
                .ReadIntervalTimeout = mReadIntervalTimeout
                ' The port never applies a total read timeout. The software loops time the whole
                ' wait.
                .ReadTotalTimeoutConstant = 0
                .ReadTotalTimeoutMultiplier = mReadTotalTimeoutMultiplier
                .WriteTotalTimeoutConstant = mWriteTotalTimeoutConstant
                .WriteTotalTimeoutMultiplier = mWriteTotalTimeoutMultiplier
            End With
            Try
                mRs.Open()
            Catch ex As Exception
                ' On a failed open the state stays Disconnected and no thread starts.
                MyBase.OnError(ex.Message.ToString)
                Return
            End Try
            mState = ConnectionStates.Connected
            wThread = New System.Threading.Thread(AddressOf ReceiveThread)
            With wThread
                .CurrentUICulture = UICulture
                ' A background thread does not keep the process alive. It also gets the channel's
                ' UI culture.
                .IsBackground = True
                .Start()
            End With
            MyBase.OnConnected()
        End If
    End Sub
    ''' <summary>
    ''' Same port setup as Connect, but it starts no thread and lets Open exceptions reach the
    ''' caller.
    ''' </summary>
    Public Sub ConnectSync()
        If mState = ConnectionStates.Disconnected Then
            With mRs
                .Port = params.Port
                .BaudRate = params.BaudRate
                .DataBit = params.DataBits
                .Parity = params.Parity
                .StopBit = params.StopBits
                .BufferSize = 4096
                .FlowControl = params.FlowControl
                .ReadIntervalTimeout = mReadIntervalTimeout
                .ReadTotalTimeoutConstant = 0
                .ReadTotalTimeoutMultiplier = mReadTotalTimeoutMultiplier
                .WriteTotalTimeoutConstant = mWriteTotalTimeoutConstant
                .WriteTotalTimeoutMultiplier = mWriteTotalTimeoutMultiplier
            End With
            mRs.Open()
            mState = ConnectionStates.Connected
        End If
    End Sub
    ''' <summary>
    ''' sleep is in milliseconds. Line settings are always stored, but they take effect at once only
    ''' on an open port. There the input is cleared and purged first, so bytes received under the
    ''' old settings are dropped. The port number is assigned only while closed, so it applies at
    ''' the next open.
    ''' </summary>
    Public Sub ChangeSettings(ByVal parameters As SerialParameters, ByVal sleep As Integer)
        params = parameters


        With mRs
            .BaudRate = params.BaudRate
            .DataBit = params.DataBits
            .Parity = params.Parity
            .StopBit = params.StopBits

            If .IsOpen Then

                If sleep > 0 Then
                    System.Threading.Thread.Sleep(sleep)
                End If

                mRs.ClearInputBuffer()
                mRs.PurgeBuffer(PurgeBuffersFlags.RXAbort)
                mRs.SetPortSettings()
                mRs.SetTimeouts()

            Else
                .Port = params.Port
            End If

        End With


    End Sub
    Public Overrides Sub Disconnect()
        ' disposo must be set before the event, so the thread it wakes sees the exit request
        ' instead of starting a read.
        disposo = True
        waitDataEvent.Set()
        mState = ConnectionStates.Disconnected
        If mRs IsNot Nothing Then
            mRs.Close()
        End If
    End Sub
    ''' <summary>
    ''' Only for the synchronous mode: it signals no thread.
    ''' </summary>
    Public Sub DisconnectSync()
        mState = ConnectionStates.Disconnected
        If mRs IsNot Nothing Then
            mRs.Close()
        End If
    End Sub

    ''' <summary>
    ''' Changes only the software total timeout. Nothing is sent to the port.
    ''' </summary>
    Public Overrides Sub SetTimeout(ByVal timeout As Integer)
        mReadTotalTimeoutConstant = timeout
    End Sub
    Public Sub SetTimeouts(ByVal readIntervalTimeout As Integer, ByVal readTotalTimeoutMultiplier As Integer, ByVal readTotalTimeoutConstant As Integer, ByVal writeTotalTimeoutMultiplier As Integer, ByVal writeTotalTimeoutConstant As Integer)
        mReadIntervalTimeout = readIntervalTimeout
        mReadTotalTimeoutMultiplier = readTotalTimeoutMultiplier
        mReadTotalTimeoutConstant = readTotalTimeoutConstant
        mWriteTotalTimeoutMultiplier = writeTotalTimeoutMultiplier
        mWriteTotalTimeoutConstant = writeTotalTimeoutConstant

        If mRs IsNot Nothing Then
            With mRs
                .ReadIntervalTimeout = mReadIntervalTimeout
                .ReadTotalTimeoutMultiplier = mReadTotalTimeoutMultiplier
                ' The port's total constant stays 0 here too, while the software timeout keeps the
                ' given value. Settings reach an open port immediately.
                .ReadTotalTimeoutConstant = 0
                .WriteTotalTimeoutMultiplier = mWriteTotalTimeoutMultiplier
                .WriteTotalTimeoutConstant = mWriteTotalTimeoutConstant
                If .IsOpen Then
                    .SetTimeouts()
                End If
            End With
        End If

    End Sub

#End Region

#Region " Private "

    Private Sub StartTimeout(ByVal timeout As Integer)

        mTimeoutStart = Now.Ticks()
        ' CLng keeps the product in Long. As Integer, anything above 214748 ms would overflow.
        mTimeoutInterval = CLng(timeout) * 10000

    End Sub
    Private Function TimeoutExpired() As Boolean

        Return (Now.Ticks() >= mTimeoutInterval + mTimeoutStart)

    End Function
    ''' <summary>
    ''' Reads bytesLen bytes and appends them. Example: a 5-byte buffer plus 3 new bytes grows to 8,
    ''' with the copy starting at index 5.
    ''' </summary>
    Private Sub AccumulateData(ByVal bytesLen As Integer)

        mRs.Read(bytesLen)

        Dim dataBufferCurrentLen As Integer = mDataBuffer.Length
        ReDim Preserve mDataBuffer(dataBufferCurrentLen + bytesLen - 1)
        Array.Copy(mRs.InputStream, 0, mDataBuffer, dataBufferCurrentLen, bytesLen)
    End Sub
    Private Sub ReceiveThread()
        'Devo fare loop
        'attendere evento
        'rimanere in attesa di risposta fino a timeout
        Dim dataLen As Integer
        Dim error1, error2 As Boolean
        Dim resLen As Integer

        Do
            ' The cultures are reapplied on every pass, before each wait.
            System.Threading.Thread.CurrentThread.CurrentUICulture = UICulture
            System.Threading.Thread.CurrentThread.CurrentCulture = Culture

            waitDataEvent.WaitOne()

            If disposo Then Exit Do

            ' An upper bound of -1 gives an empty array.
            ReDim mDataBuffer(-1)
            dataLen = 0
            Try
                StartTimeout(mReadTotalTimeoutConstant)
                ' Waits for the first bytes, polling every 3 ms, until the total timeout.
                Do Until TimeoutExpired()
                    If disposo Then
                        ' Exit Sub ends the thread and leaves mState as Disconnect set it.
                        Exit Sub
                    End If
                    System.Threading.Thread.Sleep(3)  'Potrebbe ballare la risposta
                    dataLen = mRs.InBufferCount
                    If dataLen > 0 Then
                        Exit Do
                    End If
                Loop

                If dataLen = 0 Then

                    'Timeout elapsed
                    mState = ConnectionStates.Connected
                    MyBase.OnTimeout()

                Else

                    AccumulateData(dataLen)

                    error1 = False
                    error2 = False
                    ' error1 means the reply is complete, and error2 means drain until quiet. With
                    ' a fixed length, the reply is complete here only if the first chunk already
                    ' has exactly resLen bytes. Otherwise the timed loop further down waits for
                    ' the rest.
                    If mFixedResponseLength <> Integer.MinValue Then
                        resLen = mFixedResponseLength
                        If mDataBuffer.Length = resLen Then
                            error1 = True
                        End If
                    Else
                        ' With no length and no checker, the reply ends when the line goes quiet.
                        If mCheckIncomingData Is Nothing Then
                            error2 = True
                        Else
                            Do
                                ' MessageComplete means complete. Wait means drain until the line is quiet.
                                ' FewBytes means wait for more bytes and check again. Any other
                                ' value is the expected total length.
                                Dim result As Integer = mCheckIncomingData(mDataBuffer)
                                Select Case result
                                    Case CheckIncomingDataResult.MessageComplete
                                        error1 = True
                                    Case CheckIncomingDataResult.Wait
                                        error2 = True
                                    Case CheckIncomingDataResult.FewBytes
                                        ' The wait restarts for each FewBytes. A timeout sets
                                        ' error1, which ends the outer loop and delivers the
                                        ' partial data as complete. New bytes go back to the
                                        ' checker instead.
                                        StartTimeout(mReadTotalTimeoutConstant)
                                        Do
                                            If disposo Then
                                                Exit Sub
                                            End If
                                            System.Threading.Thread.Sleep(mReadIntervalTimeout)
                                            dataLen = mRs.InBufferCount
                                            If dataLen > 0 Then
                                                AccumulateData(dataLen)
                                            End If
                                            If dataLen > 0 Then
                                                Exit Do
                                            End If
                                            error1 = TimeoutExpired()
                                        Loop Until error1
                                    Case Else
                                        ' The checker's expected total goes to the same timed loop
                                        ' as a fixed length.
                                        resLen = result
                                End Select
                                If result <> CheckIncomingDataResult.FewBytes Then
                                    Exit Do
                                End If
                            Loop Until error1
                        End If

                    End If


                    If Not error1 Then
                        If error2 Then
                            ' Stops at the first interval with no new bytes. There is no overall
                            ' limit while data keeps arriving.
                            Do
                                If disposo Then
                                    Exit Sub
                                End If
                                System.Threading.Thread.Sleep(mReadIntervalTimeout)
                                dataLen = mRs.InBufferCount
                                If dataLen = 0 Then
                                    Exit Do
                                End If
                                AccumulateData(dataLen)
                            Loop
                        Else
                            ' Stops only when the length equals resLen exactly or the timeout
                            ' passes. Example: with resLen 10, chunks of 4 then 6 end the loop at
                            ' 10.
                            StartTimeout(mReadTotalTimeoutConstant)
                            Do Until TimeoutExpired()
                                If disposo Then
                                    Exit Sub
                                End If
                                System.Threading.Thread.Sleep(mReadIntervalTimeout)
                                dataLen = mRs.InBufferCount
                                If dataLen > 0 Then
                                    AccumulateData(dataLen)
                                End If
                                If mDataBuffer.Length = resLen Then
                                    Exit Do
                                End If
                            Loop
                        End If
                    End If

                    ' Data is delivered only while still WaitingResponse. After Disconnect the
                    ' state is Disconnected, so no OnData is raised.
                    If mState = ConnectionStates.WaitingResponse Then
                        mState = ConnectionStates.Connected
                        OnData(mDataBuffer)
                    End If
                End If

            Catch e As IOTimeoutException
                mState = ConnectionStates.Connected
                MyBase.OnTimeout()
            Catch e As Exception
                ' Errors raised while disconnecting, such as from the closed port, are not
                ' reported.
                If Not disposo Then
                    mState = ConnectionStates.Connected
                    If e.InnerException Is Nothing Then
                        MyBase.OnError(e.Message)
                    Else
                        MyBase.OnError(e.InnerException.Message)
                    End If
                End If
            End Try
        Loop
    End Sub

#End Region

#Region " Proteted "

    ''' <summary>
    ''' Only calls the base. The receive thread and the port are stopped by Disconnect, not here.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)

    End Sub

#End Region

End Class
End Namespace
