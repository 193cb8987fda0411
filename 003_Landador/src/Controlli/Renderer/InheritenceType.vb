' Inheritance source choice. FromContentPanel, value 0, is the default.
Namespace Controlli.Renderer
	Public Enum InheritenceType
		FromContentPanel
		None
	End Enum
End Namespace
