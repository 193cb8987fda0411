' Outline shape choice. Rectangle is value 0 and so the default.
Namespace Controlli
    Public Enum Shapes
        Rectangle
        RoundedRectangle
        Ellipse
    End Enum
End Namespace
