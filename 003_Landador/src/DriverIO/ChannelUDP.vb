' Sends datagrams to one remote endpoint and treats the next datagram from that same endpoint as
' the response. Connect resolves the endpoint, binds a local UdpClient, sets the state to
' Connected and queues endRicevi on the thread pool, where a blocking receive loop runs until the
' socket fails or is closed. Receive starts a one-shot timer and sets WaitingResponse. A matching
' datagram or the timer, whichever comes first, sets the state back to Connected and raises OnData
' or OnTimeout. Disconnect closes the socket, which ends the loop, so Connect must run again
' before the next send.
Imports Landador.Extensions
Imports Landador.Risorse

Namespace DriverIO


Public Class ChannelUDP : Inherits ChannelPh


#Region "Attributes"
  Private mSocketUDP As System.Net.Sockets.UdpClient
  ''' <summary>
  ''' Target of every Send and the only sender whose datagrams are accepted as responses; each
  ''' Connect rebuilds it and Disconnect clears it.
  ''' </summary>
  Private mEndPoint As System.Net.IPEndPoint
  Private mParameters As New TCPParameters("Server", 502)
  ''' <summary>
  ''' One-shot response timer: Connect sets AutoReset to False, Receive starts it, and a matching
  ''' datagram or Disconnect stops it.
  ''' </summary>
  Private WithEvents mTmrTimeout As New System.Timers.Timer(1000)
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
        mSocketUDP?.Dispose()
        mTmrTimeout?.Stop()
        mTmrTimeout?.Dispose()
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
    ' Only the Connected state sends, so a second Send while a response is awaited returns False.
    If mState <> ConnectionStates.Connected Then Return False

    Try
      OnLog(bytes, True)
      mSocketUDP.Send(bytes, bytes.Length, mEndPoint)
    Catch ex As Exception
      OnError("ChannelUCP - procedure Send: " & ex.Message)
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
    mTmrTimeout.Start()
    mState = ConnectionStates.WaitingResponse
  End Sub

  Private Sub endRicevi(ByVal o As Object)
    System.Threading.Thread.CurrentThread.CurrentUICulture = UICulture
    System.Threading.Thread.CurrentThread.CurrentCulture = Culture

    Dim ipendpoint As System.Net.IPEndPoint = Nothing

    Try
      Do
        ' Blocks until any datagram arrives and puts its sender in ipendpoint. Datagrams that
        ' arrive while no response is awaited, or that come from another sender, are read and
        ' dropped.
        Dim data() As Byte = mSocketUDP.Receive(ipendpoint)

        If mState = ConnectionStates.WaitingResponse Then
          'Verifica se gli indirizzi coincidono
          If ipendpoint.Equals(mEndPoint) = True Then
            mTmrTimeout.Stop()
            mState = ConnectionStates.Connected
            OnData(data)
          End If
        End If
      Loop

    Catch ex As System.Net.Sockets.SocketException
      ' Disconnect closes the socket, which makes the blocking Receive throw. The state is already
      ' Disconnected by then, so a requested close ends the loop without an error event.
      If mState <> ConnectionStates.Disconnected Then
        Disconnect()
        OnError("Socket error n° " & ex.ErrorCode & " - " & ex.Message)
      End If

    Catch ex As Exception
      If mState <> ConnectionStates.Disconnected Then
        Disconnect()
        OnError(ex.ToString)
      End If
    End Try
  End Sub
#End Region


#Region "Connect/Disconnect"
  'Effettua la connessione
  Public Overloads Sub Connect(ByVal localPort As Integer)
    If mState <> ConnectionStates.Disconnected Then Exit Sub

    Try
      'Effettua la connessione al server
      Dim addDest As System.Net.IPAddress = mParameters.IPAddress
      'Calcola l'indirizzo
      If addDest Is Nothing Then addDest = System.Net.Dns.GetHostEntry(mParameters.Hostname).AddressList(0)

      mEndPoint = New System.Net.IPEndPoint(addDest, mParameters.Port)

    Catch ex As System.Net.Sockets.SocketException
      Select Case ex.ErrorCode
        ' Code 11001 gets the message formatted with the hostname; any other socket error is
        ' reported with its code.
        Case 11001
          OnError(StringExtensions.FormatWith(TestiDLL.HostnameSconosciuto, mParameters.Hostname))
        Case Else
          OnError(ex.Message & " - Error Code: " & ex.ErrorCode)
      End Select
      Exit Sub
    Catch ex As Exception
      OnError(TestiDLL.ErrorCode & ": " & ex.Message)
      Exit Sub
    End Try

    Try
      ' A localPort of 0, as passed by the parameterless Connect, lets the system pick the local
      ' port.
      mSocketUDP = New System.Net.Sockets.UdpClient(localPort, mEndPoint.AddressFamily)
    Catch ex As System.Net.Sockets.SocketException
      OnError(ex.Message & " - Error Code: " & ex.ErrorCode)
      Exit Sub
    End Try
    mTmrTimeout.AutoReset = False
    mState = ConnectionStates.Connected
    'Parte la lettura dei messaggi
    Threading.ThreadPool.QueueUserWorkItem(AddressOf endRicevi)

    OnConnected()
  End Sub
  Public Overrides Sub Connect()
    Connect(0)
  End Sub

  'Disconnette la connessione
  Overrides Sub Disconnect()
    If mState <> ConnectionStates.Disconnected Then
      SyncLock mLock
        mTmrTimeout.Stop()
        mSocketUDP?.Close()
        mEndPoint = Nothing
        mState = ConnectionStates.Disconnected
      End SyncLock
    End If
  End Sub
#End Region


#Region "Timeout"
  'TimeOut impostato
  Public Overrides Sub SetTimeout(ByVal Timeout As Integer)
    mTmrTimeout.Interval = CDbl(Timeout)
  End Sub

  'Superato il timeout
  Private Sub mTmrTimeout_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles mTmrTimeout.Elapsed
    ' Runs on a timer thread; returning to Connected lets Send work again even though no response
    ' arrived.
    mState = ConnectionStates.Connected
    OnTimeout()
  End Sub
#End Region

#Region "Attribute"
  'Lock dei messaggi 
  Private ReadOnly mLock As Object = New Object()
  Private mDisposed As Boolean
#End Region
End Class
End Namespace
