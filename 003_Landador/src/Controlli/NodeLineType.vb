' Assembly-internal choice of node connector line. None is value 0, the default.
Namespace Controlli
    Friend Enum NodeLineType
        None
        Straight
        WithChildren
    End Enum
End Namespace
