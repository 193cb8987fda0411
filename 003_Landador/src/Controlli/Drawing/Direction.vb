' Orientation choice for drawing. Vertical is value 0 and so the default.
Namespace Controlli.Drawing
	Public Enum Direction
		Vertical
		Horizontal
	End Enum
End Namespace
