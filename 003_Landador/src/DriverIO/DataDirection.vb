' Serial line settings for flow control, parity and stop bits. Each defaults to its 0 member.
Namespace DriverIO
    Public Enum FlowControlEnum
        None
        XOnXOff
        Hardware
    End Enum

    Public Enum ParityEnum
        None
        Odd
        Even
        Mark
        Space
    End Enum

    Public Enum StopBitEnum
        One
        OneAndHalf
        Two
    End Enum
End Namespace
