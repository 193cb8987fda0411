Option Strict Off
Option Explicit On

Namespace Controlli.VK
Partial Class DocumentElement
	
	Partial Class KbrdLayoutDataTable
		
	End Class
	
End Class
End Namespace
