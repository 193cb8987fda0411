' Gradient directions. Each member's LocalisableDescription key is the type name, a dot, then the
' member name.
Namespace Controlli
	''' <summary>Specifies the gradient style.</summary>
	<LocalisableDescription("BlendStyle")> _
	Public Enum BlendStyle
		<LocalisableDescription("BlendStyle.Horizontal")> _
		Horizontal
		<LocalisableDescription("BlendStyle.Vertical")> _
		Vertical
		<LocalisableDescription("BlendStyle.ForwardDiagonal")> _
		ForwardDiagonal
		<LocalisableDescription("BlendStyle.BackwardDiagonal")> _
		BackwardDiagonal
	End Enum
End Namespace
