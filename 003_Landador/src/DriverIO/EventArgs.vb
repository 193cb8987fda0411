' Event argument types that carry received bytes, text messages and logged traffic; each stores
' its constructor values and exposes them read-only.
Namespace DriverIO


Public Class DataEventArgs : Inherits EventArgs
  Private mBytes As Byte()

  Public Sub New(bytes As Byte())
    mBytes = bytes
  End Sub

  ReadOnly Property Bytes As Byte()
    Get
      ' Returns the stored array itself, so a change made through it is seen by every reader of
      ' this instance.
      Return mBytes
    End Get
  End Property

  ReadOnly Property Message As String
    Get
      ' Decodes on every read using ASCII, so bytes above 127 become question marks.
      Return Text.Encoding.ASCII.GetString(mBytes)
    End Get
  End Property
End Class


Public Class MsgEventArgs : Inherits EventArgs
  Private mMsg As String

  Public Sub New(msg As String)
    mMsg = msg
  End Sub

  ReadOnly Property Message As String
    Get
      Return mMsg
    End Get
  End Property
End Class


Public Class LogEventArgs : Inherits EventArgs
  Private mBytes() As Byte
  ''' <summary>
  ''' Direction flag; the channels' Send methods call OnLog with True just before writing the bytes.
  ''' </summary>
  Private mSend As Boolean

  Public Sub New(ByVal bytes() As Byte, ByVal send As Boolean)
    mBytes = bytes
    mSend = send
  End Sub

  ReadOnly Property Bytes() As Byte()
    Get
      Return mBytes
    End Get
  End Property

  ReadOnly Property Send() As Boolean
    Get
      Return mSend
    End Get
  End Property
End Class


Public Class LogMsgEventArgs : Inherits EventArgs
  Private mMessage As String
  Private mSend As Boolean

  Public Sub New(ByVal message As String, ByVal send As Boolean)
    mMessage = message
    mSend = send
  End Sub

  ReadOnly Property Message() As String
    Get
      Return mMessage
    End Get
  End Property

  ReadOnly Property Send() As Boolean
    Get
      Return mSend
    End Get
  End Property
End Class
End Namespace
