Namespace Controlli.Renderer
	''' <summary>
	''' Values run 0 to 3 by order; NormalButton is the default.
	''' </summary>
	Public Enum ButtonType
		NormalButton
        SplitButton
        ''' <summary>
        ''' Obsoleto.. non utilizzare
        ''' </summary>
        MenuItem
        ''' <summary>
        ''' Obsoleto.. non utilizzare
        ''' </summary>
        DropDownButton
	End Enum
End Namespace
