' Signature for passing one log line with its WelroFen TipoLog category.
Namespace WelroFen
	Public Delegate Sub SendLogDelegate(ByVal str As String, ByVal tipo As TipoLog)
End Namespace
