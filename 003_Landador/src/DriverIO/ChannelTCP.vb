Imports Landador.Extensions
Imports Landador.Risorse

Namespace DriverIO


''' <summary>
''' Drives one TCP connection: Connect is asynchronous, and a single background thread waits for
''' each reply. State goes Disconnected, then Connected, then WaitingResponse while a reply is
''' pending, then back to Connected.
''' </summary>
Public Class ChannelTCP : Inherits ChannelPh


#Region "Attributes"
  Private Const READ_BUFFER_SIZE As Integer = 4096
  Private mSocketTCP As System.Net.Sockets.TcpClient
  Private mStream As System.Net.Sockets.NetworkStream
  Private ReadOnly mReadBuffer() As Byte = New Byte(READ_BUFFER_SIZE) {}
  Private mTimeout As Integer = 1000 'Default timeout
  Private WithEvents mTmrTimeout As New System.Timers.Timer(CDbl(mTimeout))
  Private mParameters As New TCPParameters("Server", 502)
  Private mErrorMsg As String
#End Region


#Region "Constructor"
  Public Sub New(ByVal parameters As TCPParameters)
    mParameters = parameters
  End Sub
#End Region


#Region "Methods"
  'Gestisce la chiusura della connessione
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If Not mDisposed Then
      If disposing Then
        mStopReadWatcher = True
        mEventReadWatcher?.Set()
        mStream?.Dispose()
        mSocketTCP?.Dispose()
        mEventReadWatcher?.Dispose()
        mTmrTimeout?.Stop()
        mTmrTimeout?.Dispose()
        ' The base class is disposed only on the disposing path.
        MyBase.Dispose(disposing)
      End If
      mDisposed = True
    End If
  End Sub
#End Region


#Region "Properties"
  Public Property Parameters() As TCPParameters
    Get
      Return mParameters
    End Get
    Set(ByVal value As TCPParameters)
      mParameters = value
    End Set
  End Property
#End Region

#Region "Send Methods"
  'Invia il messaggio
  Overrides Function Send(ByVal bytes() As Byte) As Boolean
    ' Returns False while a reply is pending, so only one request is outstanding at a time.
    If mState <> ConnectionStates.Connected Then Return False
    'Disconnetted socket handling
    Try
      If SocketConnected() = False Then
        If mErrorMsg.IsEmptyOrWhiteSpace() = True Then
          OnError(TestiDLL.SocketDisconnected & ".")
        Else
          OnError(TestiDLL.SocketDisconnected & ": " & mErrorMsg)
        End If
        Return False
      End If
      OnLog(bytes, True)
      mStream.Write(bytes, 0, bytes.Length)
      mStream.Flush()
    Catch ex As Exception
      ' The inner exception's message is preferred when there is one.
      If ex.InnerException Is Nothing Then
        OnError(ex.Message)
      Else
        OnError(ex.InnerException.Message)
      End If
      Return False
    End Try
    Return True
  End Function
#End Region


#Region "Receive Methods"
  'Invia il messaggio e si mette in attesa del messaggio di risposta
  Public Overrides Sub SendAndReceive(ByVal bytes() As Byte)
    If Send(bytes) Then
      Receive()
    End If
  End Sub

  'Fa partire il thread che verificherà l'arrivo del messaggio
  Public Overrides Sub Receive()
    If mState = ConnectionStates.Connected Then
      mState = ConnectionStates.WaitingResponse
      mEventReadWatcher.Set()
    End If
  End Sub
#End Region


#Region "Connect/Disconnect"
  'Effettua la connessione
  Overrides Sub Connect()
    'Verifica che non sia già connesso o che sia impegnato in un'operazione
    If mState <> ConnectionStates.Disconnected Then Exit Sub

    Try
      If mThreadReadWatcher IsNot Nothing AndAlso mThreadReadWatcher IsNot System.Threading.Thread.CurrentThread Then mThreadReadWatcher.Join()
      mEventReadWatcher.Reset()
      mStopReadWatcher = False
      'Lock dei messaggi
      SyncLock mLock
        'Calcola l'indirizzo
        Dim ipAddress As System.Net.IPAddress = mParameters.IPAddress
        If ipAddress Is Nothing Then
          'Connessione per nome
          mSocketTCP = New System.Net.Sockets.TcpClient()
          mSocketTCP.BeginConnect(mParameters.Hostname, mParameters.Port, AddressOf Me.endConnect, Nothing)
        Else
          'Connessione per i pv4/v6
          mSocketTCP = New System.Net.Sockets.TcpClient(ipAddress.AddressFamily)
          mSocketTCP.BeginConnect(ipAddress, mParameters.Port, AddressOf endConnect, Nothing)
        End If
      End SyncLock
      mTmrTimeout.AutoReset = False
      ' The timer is one-shot and covers only the connect attempt. endConnect stops it. If it
      ' fires first, the pending connect is closed and OnTimeout is raised.
      mTmrTimeout.Start()
    Catch ex As System.Net.Sockets.SocketException
      OnError(TestiDLL.ErrorCode & ": " & ex.ErrorCode & " - " & ex.Message)
    Catch ex As Exception
      OnError(TestiDLL.ErrorCode & ": " & ex.Message)
    End Try
  End Sub

  Private Sub endConnect(ByVal ar As System.IAsyncResult)
    If mSocketTCP Is Nothing = True Then Exit Sub
    ' Runs on a pool thread. Setting the cultures makes messages built here use the channel's
    ' cultures.
    System.Threading.Thread.CurrentThread.CurrentUICulture = UICulture
    System.Threading.Thread.CurrentThread.CurrentCulture = Culture
    mTmrTimeout.Stop()
    SyncLock mLock
      Try
        ' Exits without raising an error or changing the state.
        If mSocketTCP.Client Is Nothing Then Exit Sub
        mSocketTCP.EndConnect(ar)
      Catch ex As System.Net.Sockets.SocketException
        mSocketTCP.Close()
        OnError(TestiDLL.ErrorCode & ": " & ex.ErrorCode & " - " & ex.Message)
        Exit Sub
      Catch ex As Exception
        mSocketTCP.Close()
        OnError(ex.Message)
        Exit Sub
      End Try

      Try
        ' Turns off Nagle buffering so short requests are sent at once.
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

    ' Connected is set only after the stream exists. Send and Receive do nothing before this
    ' point.
    mState = ConnectionStates.Connected

    'Parte il thrad che verificherà quando arrivano i dati
    mThreadReadWatcher = New System.Threading.Thread(AddressOf readWatcher)
    With mThreadReadWatcher
      .CurrentUICulture = Threading.Thread.CurrentThread.CurrentUICulture
      ' A background thread does not keep the process alive.
      .IsBackground = True
      .Start()
    End With

    OnConnected()
  End Sub

  'Disconnette la connessione
  Overrides Sub Disconnect()
    If mState = ConnectionStates.Disconnected Then
      ' Closes a connect that may still be pending so it cannot complete later.
      SyncLock mLock
        mTmrTimeout.Stop()
        mSocketTCP?.Close()
      End SyncLock
      Exit Sub
    End If

    mStopReadWatcher = True
    ' Wakes the watcher thread blocked in WaitOne so it can see the stop flag and exit. The handle
    ' is checked because after Dispose it is closed and Set would throw.
    If mEventReadWatcher.SafeWaitHandle.IsClosed = False Then mEventReadWatcher.Set() 'Sveglia il thrad

    SyncLock mLock
      mTmrTimeout.Stop()
      mStream?.Close()
      mSocketTCP?.Close()
      mState = ConnectionStates.Disconnected
    End SyncLock
  End Sub
#End Region


#Region "Timeout"
  'TimeOut impostato
  Public Overrides Sub SetTimeout(ByVal timeout As Integer)
    mTimeout = timeout
    mTmrTimeout.Interval = CDbl(timeout)
  End Sub

  'Superato il timeout
  Private Sub mTmrTimeout_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles mTmrTimeout.Elapsed
    mTmrTimeout.Stop()
    ' Closes the pending connect so it cannot complete after the timeout.
    SyncLock mLock
      If mState <> ConnectionStates.Disconnected Then Exit Sub
      mSocketTCP?.Close()
    End SyncLock
    OnTimeout()
  End Sub

  Private Sub initTimeout(ByVal milliseconds As Integer)
    mTimeStart = Now.Ticks
    ' Example: 1000 ms times 10,000 ticks per ms gives 10,000,000 ticks.
    mTimeoutTicks = CLng(milliseconds) * TimeSpan.TicksPerMillisecond
  End Sub

  Private Function timeoutIsOver() As Boolean
    Dim nowTicks As Long = Now.Ticks
    Return nowTicks >= (mTimeoutTicks + mTimeStart)
  End Function
#End Region


#Region "Read"
  Private Sub readByte(ByVal num As Integer)
    Dim index As Integer = mByteRicevuti.Length
    ' Grows the buffer by num bytes and keeps the earlier ones. Example: length 0 and num 5 gives
    ' indices 0 to 4.
    ReDim Preserve mByteRicevuti(index + num - 1)

    'Legge i byte
    Dim data(num - 1) As Byte
    mStream.Read(data, 0, num)
    Array.Copy(data, 0, mByteRicevuti, index, num)
  End Sub

  'mTimeout in millisecondi
  Private mTimeStart As Long
  Private mTimeoutTicks As Long
  Private mByteRicevuti() As Byte = New Byte() {}
  Private Sub readWatcher()
    System.Threading.Thread.CurrentThread.CurrentUICulture = UICulture
    System.Threading.Thread.CurrentThread.CurrentCulture = Culture

    Dim disponibili As Integer
    Try
      Do
        'In attesa dello start dell'evento
        mEventReadWatcher.WaitOne()
        'Arrivato lo stop dell'evento, si esce definitivamente
        If mStopReadWatcher = True Then Exit Do

        ' Each request starts with an empty reply buffer.
        mByteRicevuti = New Byte() {}
        Try
          'Attende finchè non arrivano i primi byte
          initTimeout(mTimeout)
          ' Polls Available every 3 ms until bytes arrive or the timeout runs out. Only the bytes
          ' available at that first moment are read and passed to OnData.
          Do Until timeoutIsOver()

            ' The stop flag is checked before and after the sleep, so Disconnect ends the thread
            ' within one 3 ms pause.
            If mStopReadWatcher = True Then Exit Sub
            Threading.Thread.Sleep(3)
            If mStopReadWatcher = True Then Exit Sub
            disponibili = mSocketTCP.Available
            If disponibili > 0 Then Exit Do
          Loop
          mTmrTimeout.Stop()

          'Verifica se c'è stato il timeout
          If disponibili = 0 Then
            mState = ConnectionStates.Connected
            OnTimeout()
            Continue Do
          End If

          'Legge i byte
          readByte(disponibili)

          'Verifica se è ancora uno stato reader
          If mState = ConnectionStates.WaitingResponse Then
            'Setta o stato e abilita l'utente a inviare dei nuovi messaggi
            mState = ConnectionStates.Connected
            OnData(mByteRicevuti)
          End If

        Catch ex As IOTimeoutException
          mState = ConnectionStates.Connected
          OnTimeout()

        Catch ex As Exception
          ' Errors raised while stopping come from closing the stream and are not reported.
          If mStopReadWatcher = False Then
            mState = ConnectionStates.Connected
            If ex.InnerException Is Nothing Then
              OnError(ex.Message)
            Else
              OnError(ex.InnerException.Message)
            End If
          End If
        End Try
      Loop
    Catch ex As Exception
      If mStopReadWatcher = False Then
        mState = ConnectionStates.Connected
        If ex.InnerException Is Nothing Then
          OnError(ex.Message)
        Else
          OnError(ex.InnerException.Message)
        End If
      End If
    End Try
  End Sub
#End Region


#Region "Utility Methods"
  Function SocketConnected() As Boolean
    If Not mSocketTCP Is Nothing Then
      Try
        ' Cleared before the poll so Send reports only this call's failure.
        mErrorMsg = String.Empty
        ' Waits at most 10 microseconds for an error condition on the socket, or for a readable
        ' socket with no data, which means the peer has closed the connection.
        Return Not (mSocketTCP.Client.Poll(10, Net.Sockets.SelectMode.SelectError) OrElse _
                    (mSocketTCP.Client.Poll(10, Net.Sockets.SelectMode.SelectRead) AndAlso mSocketTCP.Available = 0))
      Catch ex As Exception
        mErrorMsg = ex.Message
        Return False
      End Try
    End If
    Return False
  End Function
#End Region

#Region "Watcher"
  'Lock dei messaggi
  Private ReadOnly mEventReadWatcher As New System.Threading.AutoResetEvent(False)
  Private mThreadReadWatcher As System.Threading.Thread
  'Variabile usata per identificare lo stop del thread ReadWatcher
  Private mStopReadWatcher As Boolean
  Private ReadOnly mLock As Object = New Object()
#End Region

#Region "Attribute"
  Private mDisposed As Boolean
#End Region
End Class
End Namespace
