' Carries a log message and its LogType as event data; both are set once by the constructor and
' exposed only through read-only properties.
Option Explicit On
Option Strict On

Namespace Log
Public Class LogEventArgs : Inherits System.EventArgs

  ''' <summary>
  ''' Stores both arguments unchecked, so a null message stays null.
  ''' </summary>
  Public Sub New(ByVal message As String, ByVal type As LogType)
    Me.mMessage = message
    Me.mType = type
  End Sub

  Public ReadOnly Property Message() As String
    Get
      Return Me.mMessage
    End Get
  End Property
  Private mMessage As String

  Public ReadOnly Property Type() As LogType
    Get
      Return Me.mType
    End Get
  End Property
  Private mType As LogType

End Class
End Namespace
