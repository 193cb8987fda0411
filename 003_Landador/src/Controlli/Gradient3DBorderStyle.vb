' Border look for gradient controls. An unset field reads None, value 0.
Namespace Controlli
	Public Enum Gradient3DBorderStyle
		None
		Raised
		Sunken
		Solid
	End Enum
End Namespace
