' Search direction. Up is value 0, the default.
Namespace Finestre
    Public Enum FindDirection
        Up
        Down
    End Enum
End Namespace
