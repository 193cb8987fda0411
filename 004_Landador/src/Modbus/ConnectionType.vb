' Serial means RTU framing with CRC; any other value means a six-byte header.
Namespace Modbus
Public Enum ConnectionType
    TCP
    UDP
    Serial
End Enum
End Namespace
