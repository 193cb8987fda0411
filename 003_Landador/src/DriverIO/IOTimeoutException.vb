' Exception for I/O timeouts; ChannelTCP's read loop catches it and raises OnTimeout instead of an
' error.
Namespace DriverIO


Public Class IOTimeoutException : Inherits Exception

  Public Sub New(ByVal message As String)
    MyBase.New(message)
  End Sub

  Public Sub New(ByVal message As String, ByVal innerException As Exception)
    MyBase.New(message, innerException)
  End Sub
End Class
End Namespace
