' Carries the time an elapsed signal fired, fixed when the arguments are created within this
' assembly.
Namespace Controlli
Public Class ElapsedEventArgs : Inherits EventArgs

  Private ReadOnly mSignalTime As DateTime

  Friend Sub New(ByVal signalTime As DateTime)
    MyBase.New()

    mSignalTime = signalTime
  End Sub

  Public ReadOnly Property SignalTime() As DateTime
    Get
      Return mSignalTime
    End Get
  End Property

End Class
End Namespace
