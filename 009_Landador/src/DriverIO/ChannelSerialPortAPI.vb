' Serial channel built on an RS232 port object and a SerialParameters set. Connect starts a
' background watcher thread that waits for Receive and reports each reply through OnData,
' OnTimeout or OnError, while the Sync methods poll on the caller's thread instead. A single
' inherited mState, moving from Closed to Connected to Waiting and back, gates every call: sends
' are refused and further receives ignored while a read is Waiting. The watcher ends a reply by
' fixed length, a CheckIncomingData verdict or a quiet gap, whereas ReceiveSync waits until the
' buffered count stops changing.
Imports System.IO.Ports
Imports System.IO
Imports System.Management
Imports Landador.Utility

Namespace DriverIO
Public Class ChannelSerialPortAPI
    Inherits ChannelPh

    '----------------------------------------------
    Private Const READ_BUFFER_SIZE As Integer = 4096
    '----------------------------------------------
    Private mRS As RS232 = New RS232
    ''' <summary>
    ''' Replaced by the constructor's argument; Connect reads port, speed, data bits, parity, stop
    ''' bits and flow control from it, and ChangeSettings all of these except flow control.
    ''' </summary>
    Private mParameters As SerialParameters = New SerialParameters(1, 9600, 1, StopBitEnum.One, ParityEnum.None)
    '----------------------------------------------
    Private mEventReadWatcher As System.Threading.AutoResetEvent = New System.Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Runs readWatcher, which waits on mEventReadWatcher; Receive sets it to start one cycle and
    ''' Disconnect sets it so the thread can see mStopReadWatcher.
    ''' </summary>
    Private mThreadReadWatcher As System.Threading.Thread
    ''' <summary>
    ''' Checked after each wake and in every polling loop; when True the thread returns and errors
    ''' raised meanwhile are not reported.
    ''' </summary>
    Private mStopReadWatcher As Boolean
    '----------------------------------------------
    Private mReadIntervalTimeout As Integer = 10
    Private mReadTotalTimeoutMultiplier As Integer = 0
    ''' <summary>
    ''' Never handed to the port: it is the millisecond budget of this class's polling. With the
    ''' default 0 every receive reports a timeout, because the first-byte loop never runs.
    ''' </summary>
    Private mReadTotalTimeoutConstant As Integer = 0
    Private mWriteTotalTimeoutMultiplier As Integer = 1
    Private mWriteTotalTimeoutConstant As Integer = 5000
    ''' <summary>
    ''' Integer.MinValue means no fixed length; any other value makes the watcher stop at exactly
    ''' that many bytes.
    ''' </summary>
    Private mFixedResponseLength As Integer = Integer.MinValue
    Private mCheckIncomingData As CheckIncomingData = Nothing
    '----------------------------------------------
    Private mTimeStart As Long
    Private mTimeoutTicks As Long
    ''' <summary>
    ''' Each cycle assigns a new empty array and readByte reallocates it, so an array passed to
    ''' OnData is not altered by later reads.
    ''' </summary>
    Private mByteRicevuti() As Byte = {}

    Public Sub New(ByVal parameters As SerialParameters)
        mParameters = parameters
    End Sub

    Public ReadOnly Property SerialPort() As RS232
        Get
            Return mRS
        End Get
    End Property

    Public Property Parameters() As SerialParameters
        Get
            Return mParameters
        End Get
        Set(ByVal value As SerialParameters)
            ' Only stores the object; ChangeSettings applies new values to an open port.
            mParameters = value
        End Set
    End Property
    ''' <summary>
    ''' Tempo di attesa dopo una ricezione prima di ritornare il messaggio
    ''' </summary>
    Public Property ReadIntervalTimeout() As Integer
        Get
            Return mReadIntervalTimeout
        End Get
        Set(ByVal value As Integer)
            ' The polling loops read it on every pass; the port receives it at the next Connect,
            ' ConnectSync or SetTimeouts.
            mReadIntervalTimeout = value
        End Set
    End Property

    Public ReadOnly Property InBufferCount() As Integer
        Get
            If (mRS IsNot Nothing) Then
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

    Public Sub ClearInputBuffer()
        ' Does nothing unless the state is exactly Connected, so also nothing while a read is
        ' Waiting.
        If (mState <> ConnectionStates.Connected) Then
            Return
        End If
        mRS.ClearInputBuffer()
    End Sub

    Overrides Function Send(ByVal bytes() As Byte) As Boolean
        ' Refused with False unless the state is exactly Connected, so also while a Receive is
        ' pending. Bytes are logged through OnLog before the write, so a failed write still
        ' appears in the log; failures go only to OnError and give False.
        If (mState <> ConnectionStates.Connected) Then
            Return False
        End If

        Try
            OnLog(bytes, True)
            mRS.Write(bytes)
        Catch ex As IOException
            If (ex.InnerException Is Nothing) Then
                MyBase.OnError(ex.Message)
            Else
                MyBase.OnError(ex.InnerException.Message)
            End If
            Return False
        Catch ex As Exception
            MyBase.OnError(ex.Message)
            Return False
        End Try

        Return True
    End Function

    Public Sub SendSync(ByVal bytes() As Byte)
        ' Throws when not Connected, including while Waiting, and lets write exceptions reach the
        ' caller.
        If (mState <> ConnectionStates.Connected) Then
            Throw New Exception("Port not connected")
        End If

        mRS.Write(bytes)
    End Sub

    Public Sub SendSync(ByVal s As String)
        ' ASCII encoding turns each character outside 0 to 127 into '?'.
        SendSync(System.Text.Encoding.ASCII.GetBytes(s))
    End Sub

    Public Overloads Sub SendAndReceive(ByVal s As String)
        Dim risposta As Boolean = Send(s)
        ' Receive runs only after a successful send; the reply comes later through OnData.
        If (risposta) Then Receive()
    End Sub
    ''' <summary>
    ''' Manda una stringa in comunicazione e mette la connessione in attesa dell'arrivo di una risposta
    ''' </summary>
    ''' <param name="bytes">stringa da inviare</param>
    Overrides Sub SendAndReceive(ByVal bytes() As Byte)
        Dim risposta As Boolean = Send(bytes)
        If (risposta) Then Receive()
    End Sub
    ''' <summary>
    '''Manda una stringa in comunicazione e attende prima di ritornare il risultato ricevuto
    ''' </summary>
    ''' <param name="bytes">stringa da inviare</param>
    Public Function SendAndReceiveSync(ByVal bytes() As Byte) As Byte()
        ' Any timeout or port error reaches the caller as an exception.
        SendSync(bytes)
        Return ReceiveSync()
    End Function
    ''' <summary>
    ''' Mette la connessione in attesa dell'arrivo di una risposta
    ''' </summary>
    Public Overrides Sub Receive()
        ' Waiting both marks the read as pending for readWatcher and blocks Send, ClearInputBuffer
        ' and a second Receive until the cycle sets Connected again.
        If (mState <> ConnectionStates.Connected) Then Return
        mState = ConnectionStates.Waiting
        mEventReadWatcher.Set()
    End Sub
    ''' <summary>
    ''' Mette la connessione in attesa della stringa di ritorno e ritorna il messaggio ricevuto
    ''' </summary>
    Public Function ReceiveSync() As Byte()
        ' Ignores FixedResponseLength and CheckIncomingData. Needs state Connected, otherwise
        ' returns Nothing; state is Waiting for the duration and back to Connected on every exit,
        ' including exceptions.
        If (mState <> ConnectionStates.Connected) Then Return Nothing
        mState = ConnectionStates.Waiting

        ' Snapshot, so a change to ReadIntervalTimeout during this call does not alter the gap
        ' used below.
        Dim readIntervalTimeout As Integer = mReadIntervalTimeout
        Dim buf() As Byte
        Dim i, prima_disponibili As Integer
        Dim t As Long = Now.Ticks
        Try
            i = 0
            ' Polls every 5 ms for a first byte within mReadTotalTimeoutConstant ms; with 0 the
            ' loop never runs, i stays 0 and IOTimeoutException follows.
            Do While (Now.Ticks - t < mReadTotalTimeoutConstant * TimeSpan.TicksPerMillisecond)
                Threading.Thread.Sleep(5)
                i = mRS.InBufferCount
                If (i > 0) Then Exit Do
            Loop

            If (i > 0) Then
                'aspetta l'arrivo degli altri byte
                Do
                    prima_disponibili = i
                    Threading.Thread.Sleep(readIntervalTimeout)
                    i = mRS.InBufferCount
                Loop While (i <> prima_disponibili)

                mRS.Read(i)
                buf = New Byte(i - 1) {}
                Array.Copy(mRS.InputStream, buf, i)
                mState = ConnectionStates.Connected
                Return buf

            Else
                mState = ConnectionStates.Connected
                Throw New IOTimeoutException("Timeout Port " & mRS.Port)
            End If
        Catch ex As Exception
            mState = ConnectionStates.Connected
            Throw ex
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Mette la connessione in attesa della stringa di ritorno e ritorna il messaggio ricevuto
    ''' </summary>
    Public Function ReceiveStrSync() As String
        ' Nothing when not Connected; the bytes are decoded as ASCII.
        Dim bytes() As Byte = ReceiveSync()
        If (bytes Is Nothing) Then Return Nothing
        Return System.Text.Encoding.ASCII.GetString(bytes)
    End Function

    Public Overrides Sub Connect()
        ' Only from Closed; an Open failure goes to OnError and leaves the state Closed with no
        ' thread started.
        If (mState <> ConnectionStates.Closed) Then Return
        ' Waits for a watcher from an earlier connection to exit after Disconnect signalled it;
        ' skipped on that thread itself, where Join would never return.
        If (mThreadReadWatcher IsNot Nothing AndAlso mThreadReadWatcher IsNot Threading.Thread.CurrentThread) Then mThreadReadWatcher.Join()
        ' Discards a leftover signal so the new watcher does not start a cycle before any Receive.
        mEventReadWatcher.Reset()
        mStopReadWatcher = False
        With mRS
            .Port = mParameters.Port
            .BaudRate = mParameters.BaudRate
            .DataBit = mParameters.DataBits
            .Parity = mParameters.Parity
            .StopBit = mParameters.StopBits
            .BufferSize = READ_BUFFER_SIZE
            ' Unlike the timeouts, flow control comes from the parameters.
            .FlowControl = mParameters.FlowControl
            .ReadIntervalTimeout = mReadIntervalTimeout
            ' The port gets 0 for the total-read constant; mReadTotalTimeoutConstant is spent only
            ' by this class's own polling.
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
        mState = ConnectionStates.Connected
        mThreadReadWatcher = New System.Threading.Thread(AddressOf readWatcher)
        With mThreadReadWatcher
            ' UICulture is inherited; the watcher also reapplies it before each wait.
            .CurrentUICulture = UICulture
            .IsBackground = True
            .Start()
        End With
        OnConnected()
    End Sub
    ''' <summary>
    ''' Connette la seriale con i parametri specificati da Parameters in modalita' sincrona
    ''' </summary>
    Public Sub ConnectSync()
        ' Same setup as Connect without the watcher thread or OnConnected; Open exceptions reach
        ' the caller.
        If (mState <> ConnectionStates.Closed) Then Return
        With mRS
            .Port = mParameters.Port
            .BaudRate = mParameters.BaudRate
            .DataBit = mParameters.DataBits
            .Parity = mParameters.Parity
            .StopBit = mParameters.StopBits
            .BufferSize = READ_BUFFER_SIZE
            .FlowControl = mParameters.FlowControl
            .ReadIntervalTimeout = mReadIntervalTimeout
            .ReadTotalTimeoutConstant = 0
            .ReadTotalTimeoutMultiplier = mReadTotalTimeoutMultiplier
            .WriteTotalTimeoutConstant = mWriteTotalTimeoutConstant
            .WriteTotalTimeoutMultiplier = mWriteTotalTimeoutMultiplier
            mRS.Open()
        End With
        mState = ConnectionStates.Connected
    End Sub
    ''' <summary>
    ''' Cambia i parametri della seriale
    ''' </summary>
    ''' <param name="parameters">parametri della seriale con la quale ci si deve collegare</param>
    ''' <param name="sleep">Tempo in ms da aspettare prima di applicare i nuovi parametri</param>
    Public Sub ChangeSettings(ByVal parameters As SerialParameters, ByVal sleep As Integer)
        ' On an open port the new port number is not applied, only speed, data bits, parity and
        ' stop bits; flow control is not touched in either case.
        mParameters = parameters
        With mRS
            .BaudRate = mParameters.BaudRate
            .DataBit = mParameters.DataBits
            .Parity = mParameters.Parity
            .StopBit = mParameters.StopBits
            If (.IsOpen) Then

                ' After the optional pause, buffered input is cleared and pending reads aborted
                ' with RXAbort, so bytes received under the old settings are discarded before the
                ' new settings and timeouts are applied.
                If (sleep > 0) Then Threading.Thread.Sleep(sleep)
                mRS.ClearInputBuffer()
                mRS.PurgeBuffer(PurgeBuffersFlags.RXAbort)
                mRS.SetPortSettings()
                mRS.SetTimeouts()
            Else
                ' A closed port only records the number here; the next Connect reapplies every
                ' value from the parameters anyway.
                .Port = mParameters.Port
            End If
        End With
    End Sub

    Public Overrides Sub Disconnect()
        ' State becomes Closed before the port closes, so the watcher's final check for Waiting
        ' fails and an interrupted cycle raises no OnData; the thread is not joined here, the next
        ' Connect does that.
        mStopReadWatcher = True
        mEventReadWatcher.Set()
        mState = ConnectionStates.Closed
        If (mRS Is Nothing) = False Then
            mRS.Close()
        End If
    End Sub
    ''' <summary>
    ''' Disconnette la seriale in modalita' sincrona
    ''' </summary>
    Public Sub DisconnectSync()
        ' Only closes the port; the watcher is not signalled, so this suits ConnectSync
        ' connections.
        mState = ConnectionStates.Closed
        If (mRS Is Nothing) = False Then
            mRS.Close()
        End If
    End Sub

    Public Overrides Sub SetTimeout(ByVal timeout As Integer)
        ' Sets only the polling budget in ms, used from the next read.
        mReadTotalTimeoutConstant = timeout
    End Sub

    ''' <summary>
    ''' The port receives every value except the read-total constant, always 0; an open port applies
    ''' them at once.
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

    Private Sub initTimeout(ByVal milliseconds As Integer)
        ' Recomputes the span on every call. Example: 500 ms gives 5,000,000 ticks past the start.
        mTimeStart = Now.Ticks
        mTimeoutTicks = milliseconds * TimeSpan.TicksPerMillisecond
    End Sub

    Private Function timeoutIsOver() As Boolean
        Return (Now.Ticks >= mTimeoutTicks + mTimeStart)
    End Function

    Private Sub readByte(ByVal num As Integer)
        ' Reads num bytes into the port's InputStream and appends its first num bytes; 3 held plus
        ' 5 new gives upper bound 7, filled at indexes 3 to 7.
        mRS.Read(num)
        Dim nDati As Integer = mByteRicevuti.Length
        ReDim Preserve mByteRicevuti(nDati + num - 1)
        Array.Copy(mRS.InputStream, 0, mByteRicevuti, nDati, num)
    End Sub

    ''' <summary>
    ''' Watcher thread body: each signal runs one cycle that waits for a first byte, extends the
    ''' reply by fixed length, delegate verdict or quiet gap, then raises OnData, OnTimeout or
    ''' OnError and returns to waiting. It ends when mStopReadWatcher is seen after a wake or inside
    ''' any polling loop.
    ''' </summary>
    Private Sub readWatcher()
        Dim numByteDisponibili As Integer
        Dim stopLettura, aspettaFineTrasmissione As Boolean
        Dim lunghezzafissarisposta As Integer

        Do
            ' Cultures are taken from the inherited UICulture and Culture before every wait, so
            ' changes to them apply from the next cycle.
            Threading.Thread.CurrentThread.CurrentUICulture = UICulture
            Threading.Thread.CurrentThread.CurrentCulture = Culture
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
                Do While (timeoutIsOver() = False)
                    If (mStopReadWatcher) Then Return
                    Threading.Thread.Sleep(3)
                    numByteDisponibili = mRS.InBufferCount
                    If (numByteDisponibili > 0) Then Exit Do
                Loop
                ' No first byte: state returns to Connected and OnTimeout is raised; Continue Do
                ' waits for the next Receive.
                If (numByteDisponibili = 0) Then
                    mState = ConnectionStates.Connected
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
                            ' The delegate is called again after each new chunk while it answers
                            ' WaitMessage; any other answer ends this loop after that call.
                            Dim risultatoControllo As Integer = mCheckIncomingData(mByteRicevuti)
                            Select Case risultatoControllo
                                Case CheckIncomingDataResult.ExitLoop 'controllo. I dati in arrivo sono sufficienti
                                    stopLettura = True
                                Case CheckIncomingDataResult.WaitEndOfTransmission 'controllo e aspetto che finisca la trasmissione prima di uscire
                                    aspettaFineTrasmissione = True
                                Case CheckIncomingDataResult.WaitMessage
                                    'reinizializzo il timeout e continuo
                                    initTimeout(mReadTotalTimeoutConstant)
                                    Do
                                        If (mStopReadWatcher) Then Return
                                        Threading.Thread.Sleep(mReadIntervalTimeout)
                                        numByteDisponibili = mRS.InBufferCount
                                        If (numByteDisponibili > 0) Then readByte(numByteDisponibili)
                                        If (numByteDisponibili > 0) Then Exit Do
                                        stopLettura = timeoutIsOver()
                                    Loop While (stopLettura = False)
                                Case Else
                                    ' Any other return value is taken as the expected total byte
                                    ' count.
                                    lunghezzafissarisposta = risultatoControllo
                            End Select
                            If (risultatoControllo <> CheckIncomingDataResult.WaitMessage) Then Exit Do
                        Loop While (Not stopLettura)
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
                If (stopLettura = False) Then
                    ' Quiet-gap mode reads while each poll finds bytes and stops at the first
                    ' empty poll; no total timeout applies here.
                    If (aspettaFineTrasmissione) Then
                        Do
                            If (mStopReadWatcher) Then Return
                            Threading.Thread.Sleep(mReadIntervalTimeout)
                            numByteDisponibili = mRS.InBufferCount
                            If (numByteDisponibili = 0) Then Exit Do
                            readByte(numByteDisponibili)
                        Loop
                    Else
                        ' Length mode exits early only on an exact match; a count that passes the
                        ' length keeps the loop running until the time is over.
                        initTimeout(mReadTotalTimeoutConstant)
                        Do While (timeoutIsOver() = False)
                            If (mStopReadWatcher) Then Return
                            Threading.Thread.Sleep(mReadIntervalTimeout)
                            numByteDisponibili = mRS.InBufferCount
                            If (numByteDisponibili > 0) Then readByte(numByteDisponibili)
                            If (mByteRicevuti.Length = lunghezzafissarisposta) Then Exit Do
                        Loop
                    End If
                End If

                ' Only a cycle still Waiting reports data; Disconnect sets Closed, so its bytes
                ' are dropped.
                If (mState = ConnectionStates.Waiting) Then
                    mState = ConnectionStates.Connected
                    OnData(mByteRicevuti)
                End If

            Catch ex As IOTimeoutException
                mState = ConnectionStates.Connected
                OnTimeout()
            Catch ex As Exception
                ' Failures during a stop are not reported, so closing the port mid-cycle raises no
                ' OnError.
                If (mStopReadWatcher = False) Then
                    mState = ConnectionStates.Connected
                    If (ex.InnerException Is Nothing) Then
                        Me.OnError(ex.Message)
                    Else
                        Me.OnError(ex.InnerException.Message)
                    End If
                End If
            End Try
        Loop
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
