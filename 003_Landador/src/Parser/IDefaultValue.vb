' Contract for objects exposing one read-only value of any type.
Namespace Parser

    Public Interface IDefaultValue
        ReadOnly Property Value As Object
    End Interface
End Namespace
