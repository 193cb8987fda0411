''' <summary>How the register grid shows a register; the order of ConstLocDS.Views.</summary>
Public Enum ViewsEnum
    [Decimal]
    Hexadecimal
    [Boolean]
    Int32
    Float
End Enum
