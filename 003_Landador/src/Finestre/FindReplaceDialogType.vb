' Dialog mode, Find or Replace. Find, value 0, is the default.
Namespace Finestre
	Public Enum FindReplaceDialogType
		Find
		Replace
	End Enum
End Namespace
