' Holds the host and port a channel connects to. Hostname may be an IP literal or a name.
' IPAddress parses it on each read and returns Nothing for names, which ChannelUDP.Connect takes
' as the cue to resolve it through DNS.
Namespace DriverIO
Public Class TCPParameters
  Private mPort As Integer
  Public Property Port() As Integer
    Get
      Return mPort
    End Get
    Set(ByVal value As Integer)
      mPort = value
    End Set
  End Property

  Private mHostname As String
  Public Property Hostname() As String
    Get
      Return mHostname
    End Get
    Set(ByVal value As String)
      mHostname = value
    End Set
  End Property


  Public Sub New(ByVal hostname As String, ByVal port As Integer)
    MyBase.New()

    Me.mPort = port
    Me.mHostname = hostname
  End Sub

  Public ReadOnly Property IPAddress() As System.Net.IPAddress
    Get
      Dim tempIPAddress As System.Net.IPAddress = Nothing
      If System.Net.IPAddress.TryParse(Me.mHostname, tempIPAddress) Then
        Return tempIPAddress
      Else
        Return Nothing
      End If
    End Get
  End Property

End Class
End Namespace
