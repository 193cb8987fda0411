' Wizard page layout, Interior or Exterior. Interior, value 0, is the default.
Namespace Controlli
	Public Enum WizardPageStyle
		Interior
		Exterior
	End Enum
End Namespace
