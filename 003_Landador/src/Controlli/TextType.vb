' Kinds of text to show, from None (0) through UserText (4).
Namespace Controlli
    Public Enum TextType
        None
        Percentual
        Value
        RemainingValue
        UserText
    End Enum
End Namespace
