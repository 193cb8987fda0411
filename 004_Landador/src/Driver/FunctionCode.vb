' Lists the recognized function codes as bytes, so a received byte can be checked with
' Enum.IsDefined and cast directly.
Namespace Driver
Friend Enum FunctionCode As Byte
    ReadCoilStatus = 1
    ReadInputStatus = 2
    ReadHoldingRegisters = 3
    ReadInputRegisters = 4
    ForceSingleCoil = 5
    PresetSingleRegister = 6
    Diagnostics = 8
    ForceMultipleCoils = 15
    PresetMultipleRegisters = 16
    Errore = 255
End Enum
End Namespace
