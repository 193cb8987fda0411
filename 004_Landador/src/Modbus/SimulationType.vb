' Modes for simulated values; None is 0, the enum's default value.
Namespace Modbus
Public Enum SimulationType
    None
    Increment
    Decrement
    Random
    Sine
End Enum
End Namespace
