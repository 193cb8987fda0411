' Direction an arrow glyph points. Up is value 0, the default.
Namespace Controlli.Drawing
    Public Enum ArrowGlyph
        Up
        Down
        Left
        Right
    End Enum
End Namespace
