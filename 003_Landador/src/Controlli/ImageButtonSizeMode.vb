' Image button sizing modes start at 1, so a zero-initialized field matches neither member.
Namespace Controlli
    <LocalisableDescription("ImageButtonSizeMode")> _
    Public Enum ImageButtonSizeMode
        <LocalisableDescription("ImageButtonSizeMode.AutoSize")>
        AutoSize = 1
        <LocalisableDescription("ImageButtonSizeMode.StretchImage")>
        StretchImage = 2
    End Enum
End Namespace
