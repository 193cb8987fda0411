Imports Landador.Driver

Namespace Modbus
Partial Public Class ModbusSlave

  ''' <summary>
  ''' Reply to a request for memoryArea that getMemoryArea has checked. dataIndex is where the
  ''' unit number stands in b (6 after the TCP/UDP header); on a serial link the reply keeps two
  ''' last bytes for the CRC. A write that IsWritePermitted refuses gets exception 02 and changes
  ''' nothing.
  ''' </summary>
  Private Function getResponse(ByVal memoryArea As MemoryArea, ByVal b As Byte(), ByVal fc As FunctionCode,
                               ByVal startingAddress As UInt16, ByVal elementsNumber As UInt16,
                               ByVal dataIndex As Integer, ByVal fileNumber As UInt16) As Byte()
    ' Errore (255) passes the command check but has no reply of its own: it is refused.
    If fc = FunctionCode.Errore Then Return DriverMBSlave.GetErrorResponse(mConnectionType, b, DriverMBSlave.ErrorsEnum.IllegalFunction)
    Dim d As Integer = dataIndex
    Dim response(DriverMBSlave.GetResponseLength(mConnectionType, fc, elementsNumber) - 1) As Byte
    If d > 0 Then
      ' Transaction and protocol identifiers as received, then the length of what follows.
      Array.Copy(b, response, 4)
      response(5) = CByte(response.Length - 6)
    End If
    response(d) = b(d)
    response(d + 1) = b(d + 1)

    Select Case fc
      Case FunctionCode.ReadCoilStatus, FunctionCode.ReadInputStatus
        response(d + 2) = CByte(DriverCommon.CeilingModulo(8, elementsNumber) \ 8)
        For k As Integer = 0 To elementsNumber - 1
          If memoryArea(startingAddress + k) Then response(d + 3 + k \ 8) = response(d + 3 + k \ 8) Or CByte(1 << (k Mod 8))
        Next

      Case FunctionCode.ReadHoldingRegisters, FunctionCode.ReadInputRegisters
        response(d + 2) = CByte(elementsNumber * 2)
        Array.Copy(memoryArea.Bytes, startingAddress * 2, response, d + 3, elementsNumber * 2)

      Case FunctionCode.ForceSingleCoil, FunctionCode.PresetSingleRegister, FunctionCode.ForceMultipleCoils, FunctionCode.PresetMultipleRegisters
        ' Multiple writes carry a byte count, then the data; single writes carry the value.
        Dim multiple As Boolean = (fc = FunctionCode.ForceMultipleCoils OrElse fc = FunctionCode.PresetMultipleRegisters)
        Dim count As Integer = If(memoryArea.IsRegisterArea, elementsNumber * 2, DriverCommon.CeilingModulo(8, elementsNumber) \ 8)
        If multiple AndAlso b(d + 6) <> count Then Return DriverMBSlave.GetErrorResponse(mConnectionType, b, DriverMBSlave.ErrorsEnum.IllegalDataValue)
        If mIsWritePermitted IsNot Nothing AndAlso Not mIsWritePermitted(memoryArea, startingAddress, elementsNumber, b) Then
          Return DriverMBSlave.GetErrorResponse(mConnectionType, b, DriverMBSlave.ErrorsEnum.IllegalDataAddress)
        End If

        Dim data As Integer = If(multiple, d + 7, d + 4)
        If memoryArea.IsRegisterArea Then
          Array.Copy(b, data, memoryArea.Bytes, startingAddress * 2, elementsNumber * 2)
        Else
          memoryArea.SuspendVariableChanged = True
          For k As Integer = 0 To elementsNumber - 1
            ' A single coil is on for FF00 hex.
            memoryArea(startingAddress + k) = If(multiple, ((b(data + k \ 8) >> (k Mod 8)) And 1) = 1, b(data) = &HFF)
          Next
          memoryArea.SuspendVariableChanged = False
        End If
        checkVariableChanged(memoryArea, startingAddress, elementsNumber)
        ' The reply repeats the address and the value or count.
        Array.Copy(b, d + 2, response, d + 2, 4)
    End Select

    Return response
  End Function

End Class
End Namespace
