' Find and replace actions start at 1, so a zero-valued field matches none of them.
Namespace Finestre
	Public Enum FindReplaceOperation
		FindOnly = 1
		Replace = 2
		ReplaceAll = 3
	End Enum
End Namespace
