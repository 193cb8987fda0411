' Carries request/response exchanges with one remote device over UDP. Connect resolves the target
' endpoint from the TCPParameters, binds a UdpClient to a local port, marks the channel Connected
' and starts endRicevi on a thread-pool thread, which blocks on Receive for the life of the
' socket. SendAndReceive sends a datagram, then arms a one-shot timer and sets mState to
' WaitingResponse. The first datagram from the target endpoint stops the timer and is raised as
' data; if the timer fires first, a timeout is raised instead. Both paths put mState back to
' Connected, which Send requires before the next request can go out.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading.Thread
Imports System.Net.Mime.MediaTypeNames
Imports System.Timers
Imports System.Threading
Imports Landador.Extensions
Imports Landador.Testi

Namespace DriverIO
Public Class ChannelUDP
  Inherits ChannelPh

  Private mSocketUDP As UdpClient
  Private mEndPoint As IPEndPoint
  Private mParameters As New TCPParameters("Server", 502)
  ''' <summary>
  ''' One-shot response timer (Connect sets AutoReset to False), so each Receive call arms at most
  ''' one timeout; the interval is in milliseconds and SetTimeout changes it.
  ''' </summary>
  Private WithEvents mTmrTimeout As New Timers.Timer(1000)


  Public Sub New(ByVal parameters As TCPParameters)
    MyBase.New()
    mParameters = parameters
  End Sub

  Public Property Parameters() As TCPParameters
    Get
      Return mParameters
    End Get
    Set(ByVal value As TCPParameters)
      mParameters = value
    End Set
  End Property

  Public Overrides Function Send(ByVal bytes As Byte()) As Boolean
    Dim Result As Boolean

    ' Sending works only in Connected: while a reply is awaited mState is WaitingResponse, so a
    ' second request is refused until the reply or the timeout arrives.
    If mState = ConnectionStates.Connected Then
      Try

        'Se ho l' evento per la visualizzazione dei dati inviati
        OnLog(bytes, True)

        mSocketUDP.Send(bytes, bytes.Length, mEndPoint)
      Catch ex As Exception
        OnError("ChannelUCP - procedure Send: " & ex.Message) : Result = False : Exit Function
      End Try
      Result = True
    Else
      Result = False
    End If

    Return Result
  End Function

  ''' <summary>
  ''' Invia un messaggio e attende la risposta
  ''' </summary>
  Public Overrides Sub SendAndReceive(ByVal bytes() As Byte)
    If Send(bytes) Then
      Receive()
    End If
  End Sub

  Public Overrides Sub Receive()
    ' Arms the timeout; endRicevi accepts a datagram only while mState is WaitingResponse.
    mTmrTimeout.Start()
    mState = ConnectionStates.WaitingResponse
  End Sub

  ''' <summary>
  ''' EndRicevi - vedi funzione Beginricevi
  ''' </summary>
  Private Sub endRicevi(ByVal o As Object)
    'lingua (solo Thread Server)
    Thread.CurrentThread.CurrentUICulture = UICulture
    ' Sets this pool thread's cultures from the channel's UICulture and Culture, so text built
    ' here, such as error messages, follows the same language.
    Thread.CurrentThread.CurrentCulture = Culture

    Dim RemoteIpEndPoint As IPEndPoint = Nothing

    Try
      Do
        ' Blocks until a datagram arrives, and fills RemoteIpEndPoint with the sender's address.
        Dim bytes() As Byte = mSocketUDP.Receive(RemoteIpEndPoint)

        ' Datagrams that arrive when no reply is awaited, or from any endpoint other than
        ' mEndPoint, are read and dropped.
        If mState = ConnectionStates.WaitingResponse Then
          If RemoteIpEndPoint.Equals(mEndPoint) Then
            mTmrTimeout.Stop()
            mState = ConnectionStates.Connected
            'Raise evento dati ricevuti
            OnData(bytes)

          End If
        End If


      Loop

    Catch ex As System.Net.Sockets.SocketException
      ' Disconnect sets Disconnected before closing the socket, so the exception that closing
      ' raises in the blocked Receive ends the loop quietly instead of being reported.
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

  ''' <summary>
  ''' Esegue la connessione al device
  ''' </summary>
  Public Overloads Sub Connect(localPort As Integer)

    If mState = ConnectionStates.Disconnected Then
      'apre il canale di connessione

      'Trova IPAddress e IPEndPoint
      Try
        Dim iPAddress As IPAddress = mParameters.IPAddress
        If iPAddress Is Nothing Then
          'è un hostname
          Dim hostEntry = Dns.GetHostEntry(mParameters.Hostname)
          ' Only the first address that DNS returns is used.
          iPAddress = hostEntry.AddressList()(0)
        End If
        mEndPoint = New IPEndPoint(iPAddress, mParameters.Port)
      Catch SckEx As SocketException
        Select Case SckEx.ErrorCode
          Case 11001 'No such host is known
            OnError(TestiDLL.HostnameSconosciuto.FormatWith(mParameters.Hostname))
          Case Else
            OnError(SckEx.Message & " - Error Code: " & SckEx.ErrorCode)
        End Select
        Exit Sub
      Catch ex As Exception
        OnError(TestiDLL.ErrorCode & ": " & ex.Message)
        Exit Sub
      End Try


      Try
        ' With localPort 0 the system picks a free port. The address family follows the resolved
        ' endpoint, so an IPv6 target gets an IPv6 socket.
        mSocketUDP = New UdpClient(localPort, mEndPoint.AddressFamily)
      Catch SckEx As SocketException
        OnError(SckEx.Message & " - Error Code: " & SckEx.ErrorCode)
        Exit Sub
      End Try
      mTmrTimeout.AutoReset = False
      mState = ConnectionStates.Connected

      'Avvio il loop che esegue operazioni in background
      ThreadPool.QueueUserWorkItem(AddressOf endRicevi)

      'Evento connected
      MyBase.OnConnected()
    End If

  End Sub
  Public Overrides Sub Connect()
    Connect(0)
  End Sub


  Public Overrides Sub Disconnect()
    mTmrTimeout.Stop()

    mState = ConnectionStates.Disconnected
    If Not mSocketUDP Is Nothing Then
      mSocketUDP.Close()
      mSocketUDP = Nothing
    End If

    If Not mEndPoint Is Nothing Then
      mEndPoint = Nothing
    End If
  End Sub

  Public Overrides Sub SetTimeout(ByVal Timeout As Integer)
    ' The value is in milliseconds; Timers.Timer rejects zero or negative values with an
    ' ArgumentException.
    mTmrTimeout.Interval = Timeout
  End Sub

  Private Sub mTmrTimeout_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles mTmrTimeout.Elapsed
    ' Goes back to Connected so Send accepts the next request; a reply that arrives after this
    ' point is dropped by endRicevi.
    mState = ConnectionStates.Connected
    MyBase.OnTimeout()
  End Sub

  Protected Overrides Sub Dispose(disposing As Boolean)
    MyBase.Dispose(disposing)

    If mTmrTimeout IsNot Nothing Then
      mTmrTimeout.Stop()
      mTmrTimeout.Dispose()
    End If
  End Sub
End Class
End Namespace
