' Names the four Modbus data areas, two of coils and two of registers.
Namespace Modbus
Public Enum DataModel
    InputCoils
    OutputCoils
    InputRegisters
    HoldingRegisters
End Enum
End Namespace
