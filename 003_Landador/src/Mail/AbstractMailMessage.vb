' Serves as a must-inherit base for mail messages, passing sender, recipients, subject and body
' straight to the MailMessage constructors.
Imports System.Net.Mail

Namespace Mail
Public MustInherit Class AbstractMailMessage : Inherits MailMessage

#Region " Constructors "

	Protected Sub New (ByVal from As String, ByVal [to] As String, ByVal subject As String, ByVal body As String)
		MyBase.New(from, [to], subject, body)
	End Sub

	Protected Sub New (ByVal from As String, ByVal [to] As String)
		MyBase.New(from, [to])
	End Sub

	''' <summary>
	''' Leaves sender and recipients unset for the derived class to fill in.
	''' </summary>
	Protected Sub New ()
	End Sub

#End Region

End Class
End Namespace
