' Signature of a Boolean check given a memory area, start address, element count and raw bytes.
Namespace Modbus
Public Delegate Function IsWritePermitted(ByVal memoryArea As MemoryArea, _
                                          ByVal startingAddress As UInt16, ByVal elementsNumber As UInt16, _
                                          ByVal bytes() As Byte) As Boolean
End Namespace
