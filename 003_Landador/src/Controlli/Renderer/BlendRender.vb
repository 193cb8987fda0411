' The control state a blend applies to.
Namespace Controlli.Renderer
    Public Enum BlendRender
        Normal
        Hover
        Click
        Check
        ''' <summary>
        ''' All shares Check's value 3, so the two compare equal and All is not a flag combination.
        ''' </summary>
        All = Check
    End Enum
End Namespace
