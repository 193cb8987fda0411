' Image drawing mode. Normal is value 0, the default of an unset field.
Namespace Controlli
    Public Enum ImageDrawMode
        Normal
        BWToColor
    End Enum
End Namespace
