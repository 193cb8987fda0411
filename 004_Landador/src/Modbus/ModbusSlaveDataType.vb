' Scalar type codes, an array code for each, and TYPE_STRING; TYPE_BAD is -1, so TYPE_BOOLEAN is 0
' and the rest count up.
Namespace Modbus
Public Enum ModbusSlaveDataType
    TYPE_BAD = -1
    TYPE_BOOLEAN
    TYPE_INT
    TYPE_UINT
    TYPE_LONG
    TYPE_ULONG
    TYPE_REAL
    TYPE_DOUBLE
    TYPE_LONG64
    TYPE_ULONG64
    TYPE_ARRAY_BOOLEAN
    TYPE_ARRAY_INT
    TYPE_ARRAY_UINT
    TYPE_ARRAY_LONG
    TYPE_ARRAY_ULONG
    TYPE_ARRAY_REAL
    TYPE_ARRAY_DOUBLE
    TYPE_ARRAY_LONG64
    TYPE_ARRAY_ULONG64
    TYPE_STRING
End Enum
End Namespace
