' Carries text that failed validation, set once by code within the assembly, plus a DismissDialog
' flag that a handler may set for the raiser to read afterwards.
Namespace Controlli
    Public Class ValidateFailedEventArgs
        Friend Sub New(ByVal invalidText As String)
            mInvalidText = invalidText
        End Sub
        Public ReadOnly Property InvalidText() As String
            Get
                Return mInvalidText
            End Get
        End Property

        Public Property DismissDialog() As Boolean
            Get
                Return mDismissDialog
            End Get
            Set(ByVal value As Boolean)
                mDismissDialog = value
            End Set
        End Property

        Private mInvalidText As String
        ''' <summary>
        ''' The flag stays False until a handler sets it.
        ''' </summary>
        Private mDismissDialog As Boolean = False
    End Class
End Namespace
