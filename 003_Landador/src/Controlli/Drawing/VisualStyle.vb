' Drawing style, IDE or Plain. IDE, value 0, is the default.
Namespace Controlli.Drawing
	Public Enum VisualStyle
		IDE
        Plain
	End Enum
End Namespace
