' When arrows appear: Always, Hover or Never. Always is the default value 0.
Namespace Controlli.Renderer
    Public Enum ArrowDisplay
        Always
        Hover
        Never
    End Enum
End Namespace
