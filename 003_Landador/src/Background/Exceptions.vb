' Defines an exception for an already-running condition and two read-only EventArgs types that
' carry a text message or an integer percentage to event handlers.
Namespace Background

Public Class AlreadyRunningException
    Inherits ApplicationException
    Sub New()
        MyBase.New(Landador.Testi.TestiDLL.AlreadyRunningExceptionText)
    End Sub
End Class

Public Class MsgEventArgs
    Inherits EventArgs
    '
    Private ReadOnly mMsg As String
    Public Sub New(ByVal msg As String)
        mMsg = msg
    End Sub
    '
    Public ReadOnly Property Message() As String
        Get
            Return mMsg
        End Get
    End Property
End Class

Public Class PercentEventArgs
    Inherits EventArgs
    '
    Private ReadOnly mPerc As Integer
    ''' <summary>
    ''' The value is stored as given, with no check that keeps it within 0 to 100.
    ''' </summary>
    Public Sub New(ByVal perc As Integer)
        mPerc = perc
    End Sub
    '
    Public ReadOnly Property Percent() As Integer
        Get
            Return mPerc
        End Get
    End Property
End Class

End Namespace
