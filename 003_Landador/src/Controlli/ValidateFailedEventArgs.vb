' Carries the text that failed validation to a handler, which can set DismissDialog (initially
' False) to send its answer back.
Namespace Controlli
Public Class ValidateFailedEventArgs

	Private m_invalidText As String
	Private m_dismissDialog As Boolean = False

	Friend Sub New(ByVal invalidText As String)
		m_invalidText = invalidText
	End Sub

	Public ReadOnly Property InvalidText() As String
		Get
			Return m_invalidText
		End Get
	End Property

	Public Property DismissDialog() As Boolean
		Get
			Return m_dismissDialog
		End Get
		Set(ByVal Value As Boolean)
			m_dismissDialog = Value
		End Set
	End Property
End Class
End Namespace
