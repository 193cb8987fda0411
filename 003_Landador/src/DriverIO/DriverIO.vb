' Event argument types passed by the I/O channels, plus an exception type for I/O timeouts.
' DataEventArgs and LogEventArgs carry raw byte arrays, while MsgEventArgs and LogMsgEventArgs
' carry text. The two log types also hold a Send flag that marks the direction of the traffic.
Namespace DriverIO

Public Class DataEventArgs
  Inherits EventArgs

  Private mBytes() As Byte
  Public Sub New(ByVal bytes() As Byte)

    ' The array is stored as passed, not copied, so later changes by the caller show through Bytes
    ' and Message.
    mBytes = bytes

  End Sub


  Public ReadOnly Property Bytes() As Byte()
    Get
      Return mBytes
    End Get
  End Property


  Public ReadOnly Property Message() As String
    Get
      ' Decoded again on each read. ASCII turns any byte above 127 into '?', and a Nothing array
      ' throws.
      Return System.Text.Encoding.ASCII.GetString(mBytes)
    End Get
  End Property


End Class

Public Class MsgEventArgs
  Inherits EventArgs

  Private mMsg As String

  Public Sub New(ByVal msg As String)
    mMsg = msg
  End Sub

  Public ReadOnly Property Message As String
    Get
      Return mMsg
    End Get
  End Property

End Class

Public Class LogEventArgs
  Inherits EventArgs

  Private mBytes() As Byte
  Private mSend As Boolean

  Public Sub New(ByVal bytes() As Byte, ByVal send As Boolean)
    mBytes = bytes
    mSend = send
  End Sub

  Public ReadOnly Property Bytes() As Byte()
    Get
      Return mBytes
    End Get
  End Property

  Public ReadOnly Property Send() As Boolean
    Get
      Return mSend
    End Get
  End Property
End Class

Public Class LogMsgEventArgs
  Inherits EventArgs

  Private mMessage As String
  Private mSend As Boolean

  Public Sub New(ByVal message As String, ByVal send As Boolean)
    mMessage = message
    mSend = send
  End Sub

  Public ReadOnly Property Message() As String
    Get
      Return mMessage
    End Get
  End Property

  Public ReadOnly Property Send() As Boolean
    Get
      Return mSend
    End Get
  End Property
End Class

Public Class IOTimeoutException : Inherits System.Exception
  Public Sub New(ByVal message As String)
    MyBase.New(message)
  End Sub
  Public Sub New(ByVal message As String, ByVal innerException As Exception)
    MyBase.New(message, innerException)
  End Sub
End Class

End Namespace
