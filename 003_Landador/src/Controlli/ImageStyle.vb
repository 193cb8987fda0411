' Image placement, Normal or Stretch. Normal is 0 and so the default.
Namespace Controlli
    Public Enum ImageStyle
        Normal
        Stretch
    End Enum
End Namespace
