' Grip drawing style. Dotted is value 0, so it is the default.
Namespace Controlli.Renderer
    Public Enum GripType
        Dotted
        Lines
        None
    End Enum
End Namespace
