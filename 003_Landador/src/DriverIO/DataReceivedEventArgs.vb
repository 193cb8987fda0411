' Carries the raw bytes of a received serial read to DataReceived handlers, with an ASCII text
' view.
Namespace DriverIO
  Public Class DataReceivedEventArgs
    Inherits EventArgs
    Private mBytes() As Byte

    Public Sub New (ByVal bytes as Byte())
      mBytes = bytes
    End Sub

    Public ReadOnly Property Bytes As Byte()
      Get
        Return mBytes
      End Get
    End Property

    ''' <summary>
    ''' Each byte above 127 decodes as '?'.
    ''' </summary>
    Public ReadOnly Property Message As String
      Get
        Return System.Text.Encoding.ASCII.GetString(mBytes)
      End Get
    End Property
  End Class
End Namespace
