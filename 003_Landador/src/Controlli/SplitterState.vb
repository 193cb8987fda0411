' Two resting splitter states and two transitional ones. Collapsed, value 0, is the default.
Namespace Controlli
    Public Enum SplitterState
        Collapsed
        Expanding
        Expanded
        Collapsing
    End Enum
End Namespace
