' Drives a serial port through an RS232 object and rebuilds each reply from the bytes it polls out
' of the port's input buffer. In asynchronous use, Connect opens the port and starts the
' background rx thread, and Receive wakes that thread through mRxSignal. The reply then arrives
' through the base class events DataReceived or TimeOut. The synchronous members apply the same
' framing on the caller's thread and return or throw instead. Both paths share mRxBuffer, the
' tick-based software timeout in SetTimeoutMS and SaTimeOut, and the same rules for ending a
' reply: a fixed length, a CheckIncomingData callback, or an idle gap of ReadIntervalTimeout
' milliseconds.
Imports System.Text
Imports System.IO
Imports System.Threading
Imports System.ComponentModel

Namespace DriverIO
    Public Class COM2 : Inherits ConnectionBase

        ''' <summary>
        ''' The port object is created once and reused across Connect and Disconnect; only its
        ''' settings are rewritten on each connect.
        ''' </summary>
        Private mRS As New RS232
        ''' <summary>
        ''' Auto-reset, so each Set releases one WaitOne in rx and starts exactly one receive cycle;
        ''' Disconnect also sets it so a waiting thread can see mStopRequested and end.
        ''' </summary>
        Private mRxSignal As New AutoResetEvent(False)
        Private mRxThread As Thread
        ''' <summary>
        ''' Checked by rx between sleeps so a disconnect ends the thread instead of letting it keep
        ''' polling a closed port.
        ''' </summary>
        Private mStopRequested As Boolean
        ''' <summary>
        ''' In milliseconds. It is both the polling sleep and the idle gap that ends a reply, and it
        ''' is copied to the port on connect.
        ''' </summary>
        Private mReadIntervalTimeout As Integer = 10
        Private mReadTotalTimeoutMultiplier As Integer = 0
        ''' <summary>
        ''' Software limit in milliseconds for the wait for the first byte and for the later timed
        ''' waits. The port itself is always given a total read constant of 0, so this value
        ''' governs. With the default 0, a receive times out at once unless SetTimeout or
        ''' SetTimeouts sets a positive value.
        ''' </summary>
        Private mReadTotalTimeoutConstant As Integer = 0
        Private mWriteTotalTimeoutMultiplier As Integer = 1
        Private mWriteTotalTimeoutConstant As Integer = 5000
        'IF fixedResponseLength IF FIXED LENGTH RESPONSE,else SET int.min value
        Private mFixedResponseLength As Integer = Integer.MinValue
        ''' <summary>
        ''' Called with the bytes gathered so far. It returns -2 when the reply is complete, -1 to
        ''' finish on an idle gap, or -3 to wait for more bytes and ask again. Any other value is
        ''' taken as the exact total length expected.
        ''' </summary>
        Private mCheckIncomingData As CheckIncomingData = Nothing
        ''' <summary>
        ''' Start time and length of the current software timeout, in 100 ns ticks. SetTimeoutMS
        ''' writes them and SaTimeOut reads them; rx and ReceiveSync use the same pair.
        ''' </summary>
        Private mStartTicks As Long
        Private mTimeoutTicks As Long
        ''' <summary>
        ''' Replaced with a new empty array at the start of each receive, so an array already passed
        ''' to a DataReceived handler or returned by ReceiveSync is not changed by later reads.
        ''' </summary>
        Private mRxBuffer As Byte() = New Byte() {}

        Sub New(ByVal target As ISynchronizeInvoke)
            MyBase.New(target)
        End Sub

        Public ReadOnly Property RS() As RS232
            Get
                Return mRS
            End Get
        End Property

        Public Property ReadIntervalTimeout() As Integer
            Get
                Return mReadIntervalTimeout
            End Get
            Set(ByVal value As Integer)
                mReadIntervalTimeout = value
            End Set
        End Property

        ''' <summary>
        ''' Get no. of Raw Bytes in the Input buffer
        ''' </summary>
        Public ReadOnly Property InBufferCount() As Integer
            Get
                If Not mRS Is Nothing Then
                    Return mRS.InBufferCount
                End If
                Return 0
            End Get
        End Property

        Public Property FixedResponseLength() As Integer
            Get
                Return mFixedResponseLength
            End Get
            Set(ByVal value As Integer)
                mFixedResponseLength = value
            End Set
        End Property

        Public Property CheckIncomingData() As CheckIncomingData
            Get
                Return mCheckIncomingData
            End Get
            Set(ByVal value As CheckIncomingData)
                mCheckIncomingData = value
            End Set
        End Property

        ''' <summary>
        ''' Clear Input Buffer
        ''' </summary>
        Public Sub ClearInputBuffer()
            ' Does nothing when not connected, so it can be called before Connect.
            If mConnesso Then
                mRS.ClearInputBuffer()
            End If
        End Sub

        ''' <summary>
        ''' Send Raw Bytes
        ''' </summary>
        Public Overrides Function Send(ByVal bytes As Byte()) As Boolean
            ' Returns False instead of throwing when the port is not open; SendSync throws
            ' instead.
            If Not mConnesso Then Return False

            Try
                mRS.Write(bytes)
            Catch ex As IO.IOException
                ' An IOException from the port may wrap the underlying cause. When it does, the
                ' inner message goes to the Error event; the full text always goes to the
                ' Exception event.
                If ex.InnerException Is Nothing Then
                    OnError(ex.Message)
                Else
                    OnError(ex.InnerException.Message)
                End If
                OnException(ex.ToString)
                Return False
            Catch ex As Exception
                OnError(ex.Message)
                OnException(ex.ToString)
                Return False
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Send StringLine
        ''' </summary>
        Public Overloads Function Send(ByVal s As String) As Boolean
            ' Encoding.ASCII turns every character outside 0–127 into '?', so only 7-bit text
            ' reaches the port unchanged.
            Return Send(Encoding.ASCII.GetBytes(s))
        End Function

        ''' <summary>
        ''' Send Raw Bytes Syncronously.
        ''' </summary>
        Public Sub SendSync(ByVal bytes As Byte())
            ' Unlike Send, failures here are not turned into events: a closed port raises this
            ' exception, and write errors propagate to the caller.
            If Not mConnesso Then Throw New Exception(" COM2 not Connected!")
            mRS.Write(bytes)
        End Sub

        ''' <summary>
        ''' Send StringLine Syncronously
        ''' </summary>
        Public Sub SendSync(ByVal s As String)
            SendSync(Encoding.ASCII.GetBytes(s))
        End Sub

        ''' <summary>
        ''' Send and Receive StringLine
        ''' </summary>
        Public Overloads Sub SendAndReceive(ByVal s As String)
            ' The receive is armed only after a successful send. If Send fails, the Error event
            ' has already been raised and no TimeOut follows.
            If Not Send(s) Then Exit Sub
            Receive()
        End Sub

        ''' <summary>
        ''' Send and Receive Raw Bytes
        ''' </summary>
        Public Overrides Sub SendAndReceive(ByVal bytes As Byte())
            If Not Send(bytes) Then Exit Sub
            Receive()
        End Sub

        ''' <summary>
        ''' Send and Receive Raw Bytes Syncronously
        ''' </summary>
        Public Function SendAndReceiveSync(ByVal bytes As Byte()) As Byte()
            ' Exceptions from the write or the receive, including IOTimeoutException, reach the
            ' caller.
            SendSync(bytes)
            Return ReceiveSync()
        End Function

        ''' <summary>
        ''' Receive Raw Bytes Asycronously
        ''' </summary>
        Public Overrides Sub Receive()
            ' Only arms the background thread and returns at once; the reply arrives later through
            ' DataReceived or TimeOut. mRicezione is set before the signal because rx raises
            ' DataReceived only while that flag is still True.
            If Not mConnesso Then Exit Sub
            mRicezione = True
            mRxSignal.Set()
        End Sub

        ''' <summary>
        ''' Receive Raw Bytes Syncronously.
        ''' </summary>
        Public Function ReceiveSync() As Byte()
            ' Runs the same framing as rx on the calling thread. It returns the collected bytes,
            ' or throws IOTimeoutException when nothing arrives within the total timeout, and
            ' returns Nothing when not connected.
            If Not mConnesso Then Return Nothing
            mRicezione = True
            Dim len As Integer
            Dim offset As Integer

            mRxBuffer = New Byte() {}

            Try
                len = 0
                ' Polls every 3 ms for the first byte until mReadTotalTimeoutConstant milliseconds
                ' have passed; with 0 the loop body never runs.
                SetTimeoutMS(mReadTotalTimeoutConstant)
                While SaTimeOut() = False
                    System.Threading.Thread.Sleep(3)
                    len = mRS.InBufferCount
                    If len > 0 Then Exit While
                End While

                'lanciare un errore di timeout
                If len = 0 Then
                    mRicezione = False
                    ' Raised only when not a single byte arrived. Once any byte has come, later
                    ' waits end quietly and return what was collected.
                    Throw New IOTimeoutException("Timeout occurred while executing the operation: " & mRS.Port)
                End If

                ' Drains whatever is already waiting, so the completion checks below always see at
                ' least one byte.
                StoreCOMBytes(len)

                'verifichiamo se questa risposta e' completa
                Dim IsComplete As Boolean = False
                Dim UseReadIntervalTimeOut As Boolean = False
                Dim Err As Integer

                ' Decides how a reply is judged finished. With no fixed length and no callback, an
                ' idle gap ends it; with a callback, its return code decides; with a fixed length,
                ' the bytes held are compared with it.
                If (mFixedResponseLength = Integer.MinValue) Then 'NO FIXED LEN RESPONSE
                    If (mCheckIncomingData Is Nothing) Then
                        UseReadIntervalTimeOut = True
                    Else
                        Do
                            ' Invoked again with the whole buffer after each -3 that brought new
                            ' bytes, so the callback sees the reply grow and can return a
                            ' different code later.
                            offset = mCheckIncomingData.Invoke(mRxBuffer)
                            If offset = -2 Then
                                IsComplete = True
                                Exit Do
                            ElseIf offset = -1 Then
                                UseReadIntervalTimeOut = True
                                Exit Do
                            ElseIf offset = -3 Then
                                'riattiviamo l'intervallotimeout
                                SetTimeoutMS(mReadTotalTimeoutConstant)
                                ' Waits for at least one more chunk, restarting the total timeout.
                                ' If the timeout expires with no new bytes, IsComplete becomes
                                ' True and the partial buffer is returned as it stands.
                                Do
                                    System.Threading.Thread.Sleep(mReadIntervalTimeout)
                                    len = mRS.InBufferCount
                                    If len > 0 Then
                                        StoreCOMBytes(len)
                                    End If
                                    If len > 0 Then Exit Do
                                    IsComplete = SaTimeOut()
                                Loop Until IsComplete
                            Else
                                ' Any other return is taken as the total length. For example, a
                                ' return of 12 after 5 bytes makes the loop below poll until
                                ' exactly 12 bytes are held or the timeout ends.
                                Err = offset
                            End If
                            ' Only -3 repeats the callback loop; every other code has already set
                            ' the flags used below.
                            If offset <> -3 Then Exit Do
                        Loop Until IsComplete
                    End If

                Else
                    ' With a fixed length of 8 and 8 bytes in the first chunk, the reply is
                    ' complete at once; with 3 bytes, the timed loop below waits for the rest.
                    Err = mFixedResponseLength
                    If (mRxBuffer.Length = Err) Then IsComplete = True
                End If

                'consumiamo il resto del buffer di ricezione
                If Not IsComplete Then
                    If UseReadIntervalTimeOut Then
                        'termina il timeout dopo ReadIntervalTimeout che non riceviamo piu' dati
                        Do
                            ' Ends as soon as one ReadIntervalTimeout period passes with no new
                            ' bytes. With 10 ms, a reply sent in bursts less than 10 ms apart is
                            ' gathered as one.
                            System.Threading.Thread.Sleep(mReadIntervalTimeout)
                            len = mRS.InBufferCount
                            If len = 0 Then Exit Do
                            StoreCOMBytes(len)
                        Loop

                    Else
                        ' Restarts the total timeout and polls until the buffer length equals the
                        ' expected length in Err. If it never does, the buffer is returned as it
                        ' is once the timeout expires.
                        SetTimeoutMS(mReadTotalTimeoutConstant)
                        Do Until SaTimeOut()
                            System.Threading.Thread.Sleep(mReadIntervalTimeout)
                            len = mRS.InBufferCount
                            If len > 0 Then StoreCOMBytes(len)
                            If (mRxBuffer.Length = Err) Then Exit Do
                        Loop
                    End If
                End If

                mRicezione = False

                ' aggiorniamo il ritorno
                Return mRxBuffer
            Catch ex As Exception
                mRicezione = False
                Throw ex
            End Try

        End Function

        Public Overrides Sub Connect(ByVal nomeHost As String, ByVal port As Integer, ByVal portCOM As Integer, ByVal baudRate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum)
            ' Returns without effect when already connected. nomeHost and port are not read by
            ' this serial connection.
            If mConnesso Then Exit Sub
            ' The previous receive thread must have ended, and any leftover signal be cleared,
            ' before a new thread starts.
            If mRxThread IsNot Nothing AndAlso mRxThread IsNot Thread.CurrentThread Then
                mRxThread.Join()
            End If
            mRxSignal.Reset()
            mStopRequested = False

            With mRS
                .Port = portCOM
                .BaudRate = baudRate
                .DataBit = dataBits
                .Parity = parity
                .StopBit = stopBits
                .BufferSize = 4096

                .FlowControl = FlowControlEnum.None
                .ReadIntervalTimeout = mReadIntervalTimeout
                ' The port's own total read timeout is kept at 0; the total wait is timed in
                ' software from mReadTotalTimeoutConstant instead.
                .ReadTotalTimeoutConstant = 0
                .ReadTotalTimeoutMultiplier = mReadTotalTimeoutMultiplier
                .WriteTotalTimeoutConstant = mWriteTotalTimeoutConstant
                .WriteTotalTimeoutMultiplier = mWriteTotalTimeoutMultiplier
            End With

            Try
                ' An open failure is reported through the Error event and leaves the object
                ' disconnected, with no thread started and no Connected event.
                mRS.Open()
            Catch ex As Exception
                OnError(ex.Message.ToString)
                Exit Sub
            End Try
            mRicezione = False
            mConnesso = True

            ' A fresh thread is started on each connect; the previous one was joined above.
            mRxThread = New Thread(AddressOf rx)
            With mRxThread
                ' Copies the caller's UI culture, so culture-dependent text produced on rx, such
                ' as exception messages passed to the Error event, matches the caller's.
                .CurrentUICulture = Thread.CurrentThread.CurrentUICulture

                ' A background thread does not keep the process alive if Disconnect is never
                ' called.
                .IsBackground = True
                .Start()
            End With
            ' Raised after the thread is running, so a handler may call Receive at once.
            OnConnected()
        End Sub

        ''' <summary>
        ''' Connect Syncronously
        ''' </summary>
        Public Sub ConnectSync(ByVal nomeHost As String, ByVal port As Integer, ByVal portCOM As Integer, ByVal baudRate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum)
            ' Opens the port without starting rx, so replies can only be read with ReceiveSync.
            ' Open failures propagate to the caller instead of becoming events.
            If mConnesso Then Exit Sub

            With mRS
                .Port = portCOM
                .BaudRate = baudRate
                .DataBit = dataBits
                .Parity = parity
                .StopBit = stopBits
                .BufferSize = 4096

                .FlowControl = FlowControlEnum.None
                .ReadIntervalTimeout = mReadIntervalTimeout
                .ReadTotalTimeoutConstant = 0
                .ReadTotalTimeoutMultiplier = mReadTotalTimeoutMultiplier
                .WriteTotalTimeoutConstant = mWriteTotalTimeoutConstant
                .WriteTotalTimeoutMultiplier = mWriteTotalTimeoutMultiplier
            End With

            mRS.Open()
            mRicezione = False
            mConnesso = True
        End Sub

        ''' <summary>
        ''' Disconnect Asyncronously
        ''' </summary>
        Public Overrides Sub Disconnect()
            ' Clearing mRicezione first keeps a receive in progress from raising DataReceived. The
            ' signal wakes an idle rx so it sees mStopRequested and ends. The thread is not joined
            ' here; the next Connect does that.
            mRicezione = False
            mStopRequested = True
            mRxSignal.Set()
            mRS.Close()
            mConnesso = False
        End Sub

        ''' <summary>
        ''' Disconnect Syncronously
        ''' </summary>
        Public Sub DisconnectSync()
            ' Leaves any rx thread and mStopRequested untouched, which fits a connection made with
            ' ConnectSync.
            mRicezione = False
            mRS.Close()
            mConnesso = False
        End Sub

        Public Overrides Sub SetTimeout(ByVal timeout As Integer)
            ' Sets only the software total timeout, in milliseconds, used by both receive paths;
            ' nothing is sent to the port.
            mReadTotalTimeoutConstant = timeout
        End Sub

        Public Sub SetTimeouts(ByVal readIntervalTimeout As Integer, ByVal readTotalTimeoutMultiplier As Integer, ByVal readTotalTimeoutConstant As Integer, ByVal writeTotalTimeoutMultiplier As Integer, ByVal writeTotalTimeoutConstant As Integer)
            mReadIntervalTimeout = readIntervalTimeout
            mReadTotalTimeoutMultiplier = readTotalTimeoutMultiplier
            mReadTotalTimeoutConstant = readTotalTimeoutConstant
            mWriteTotalTimeoutMultiplier = writeTotalTimeoutMultiplier
            mWriteTotalTimeoutConstant = writeTotalTimeoutConstant
            ' The port's total read constant is again forced to 0. The new values reach an open
            ' port only through mRS.SetTimeouts; otherwise Connect copies them from these fields
            ' on the next open.
            If Not mRS Is Nothing Then
                mRS.ReadIntervalTimeout = mReadIntervalTimeout
                mRS.ReadTotalTimeoutMultiplier = mReadTotalTimeoutMultiplier
                mRS.ReadTotalTimeoutConstant = 0
                mRS.WriteTotalTimeoutMultiplier = mWriteTotalTimeoutMultiplier
                mRS.WriteTotalTimeoutConstant = mWriteTotalTimeoutConstant
                If mRS.IsOpen Then mRS.SetTimeouts()
            End If
        End Sub

        Private Sub SetTimeoutMS(ByVal milliseconds As Integer)

            ' The static local keeps the last milliseconds value, so mTimeoutTicks is recomputed
            ' only when that value changes. mStartTicks is reset on every call, which restarts the
            ' timeout.
            Static oldValue As Integer = -1
            mStartTicks = Now.Ticks
            If milliseconds <> oldValue Then
                ' DateTime ticks are 100 ns, so one millisecond is 10,000 ticks; 2000 ms gives
                ' 20,000,000 ticks. The Long literal makes the product a Long so it cannot
                ' overflow Integer.
                mTimeoutTicks = milliseconds * 10000L
                oldValue = milliseconds
            End If
        End Sub

        ''' <summary>
        ''' Simulates the SimpleApi Timedout() function
        ''' </summary>
        Private Function SaTimeOut() As Boolean
            ' True once the current time reaches start plus length; with a length of 0 it is True
            ' on the first check.
            Return Not (Now.Ticks < mTimeoutTicks + mStartTicks)
        End Function

        Private Sub StoreCOMBytes(ByVal count As Integer)
            ' Reads count bytes into the port's InputStream and appends them to mRxBuffer. With 5
            ' bytes held and a count of 3, the array grows to 8 and the new bytes land at indices
            ' 5 to 7.
            mRS.Read(count)
            Dim oldLength As Integer = mRxBuffer.Length
            ' ReDim Preserve allocates a new array for each chunk, so earlier references to
            ' mRxBuffer keep their old contents.
            ReDim Preserve mRxBuffer(oldLength + count - 1)
            Array.Copy(mRS.InputStream, 0, mRxBuffer, oldLength, count)
        End Sub

        ''' <summary>
        ''' Body of the receive thread. Each signal runs one receive cycle with the same framing as
        ''' ReceiveSync, but outcomes are raised as events instead of being returned or thrown. The
        ''' loop ends when a signal finds mStopRequested set, or when a stop is seen between polls.
        ''' </summary>
        Private Sub rx()
            Dim len As Integer
            Dim offset As Integer

            While True
                mRxSignal.WaitOne()
                If mStopRequested Then Exit While

                mRxBuffer = New Byte() {}

                Try
                    'aspetta che esista almeno un carattere in arrivo
                    len = 0
                    SetTimeoutMS(mReadTotalTimeoutConstant)
                    While Not SaTimeOut()
                        ' Exit Sub ends the thread itself, not just this cycle; no event is raised
                        ' for an interrupted receive.
                        If mStopRequested Then Exit Sub
                        System.Threading.Thread.Sleep(3)
                        len = mRS.InBufferCount
                        If len > 0 Then Exit While
                    End While

                    If len = 0 Then
                        mRicezione = False
                        ' Nothing arrived in time; mRicezione is cleared before the event is
                        ' raised.
                        OnTimeout()
                    Else
                        'caratteri in arrivo
                        StoreCOMBytes(len)
                        Dim IsComplete As Boolean = False
                        Dim UseReadIntervalTimeOut As Boolean = False
                        Dim Err As Integer

                        If (mFixedResponseLength = Integer.MinValue) Then 'NO FIXED LEN RESPONSE
                            If (mCheckIncomingData Is Nothing) Then
                                UseReadIntervalTimeOut = True
                            Else
                                Do
                                    ' Uses the same callback return codes as ReceiveSync.
                                    offset = mCheckIncomingData.Invoke(mRxBuffer)
                                    If offset = -2 Then
                                        IsComplete = True
                                        Exit Do
                                    ElseIf offset = -1 Then
                                        UseReadIntervalTimeOut = True
                                        Exit Do
                                    ElseIf offset = -3 Then
                                        'riattiviamo l'intervallotimeout
                                        SetTimeoutMS(mReadTotalTimeoutConstant)

                                        Do
                                            If mStopRequested Then Exit Sub
                                            System.Threading.Thread.Sleep(mReadIntervalTimeout)
                                            len = mRS.InBufferCount
                                            If len > 0 Then
                                                StoreCOMBytes(len)
                                            End If
                                            If len > 0 Then Exit Do
                                            IsComplete = SaTimeOut()
                                        Loop Until IsComplete
                                    Else
                                        Err = offset
                                    End If
                                    If offset <> -3 Then Exit Do
                                Loop Until IsComplete
                            End If
                        Else
                            Err = mFixedResponseLength
                            If (mRxBuffer.Length = Err) Then IsComplete = True
                        End If

                        'consumliamo il resto del buffer di ricezione
                        If Not IsComplete Then

                            'termina il timeout dopo ReadIntervalTimeout che non riceviamo piu' dati
                            If UseReadIntervalTimeOut Then
                                Do
                                    If mStopRequested Then Exit Sub
                                    System.Threading.Thread.Sleep(mReadIntervalTimeout)
                                    len = mRS.InBufferCount
                                    If len = 0 Then Exit Do
                                    StoreCOMBytes(len)
                                Loop

                            Else
                                SetTimeoutMS(mReadTotalTimeoutConstant)
                                Do Until SaTimeOut()
                                    If mStopRequested Then Exit Sub
                                    System.Threading.Thread.Sleep(mReadIntervalTimeout)
                                    len = mRS.InBufferCount
                                    If len > 0 Then StoreCOMBytes(len)
                                    If (mRxBuffer.Length = Err) Then Exit Do
                                Loop
                            End If
                        End If

                        ' False here means Disconnect cleared the flag during the receive, so the
                        ' collected bytes are dropped without an event.
                        If mRicezione = True Then
                            mRicezione = False
                            OnDataReceived(mRxBuffer)
                        End If
                    End If
                Catch ex As IOTimeoutException
                    mRicezione = False
                    OnTimeout()
                Catch ex As Exception
                    ' Errors during a stop, such as reading a port that Disconnect has just
                    ' closed, are suppressed. Otherwise the Error event gets the inner message
                    ' when there is one, and Exception gets the full text.
                    If Not mStopRequested Then
                        mRicezione = False
                        If ex.InnerException Is Nothing Then
                            OnError(ex.Message)
                        Else
                            OnError(ex.InnerException.Message)
                        End If
                        OnException(ex.ToString)
                    End If
                End Try
            End While
        End Sub


    End Class

End Namespace
