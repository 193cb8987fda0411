Imports Landador.Modbus

Namespace Driver
Module DriverMBSlave
    'verifica se numero di bytes ricevuti e' corretto

    Enum ErrorsEnum
        ''' <summary>
        ''' Values 1 to 3 equal the protocol exception codes; NoError and above are internal only.
        ''' </summary>
        IllegalFunction = 1
        IllegalDataAddress
        IllegalDataValue

        NoError = 1000
        FewBytes
        TCPError      'lunghezza diversa da quella prevista nel pacchetto
        CRCError
    End Enum

    'ritorna valori a seconda del tipo di connessione, bytes contiene anche header per connessione TCP
    Public Sub ParseCommand(ByVal tipoConn As ConnectionType, _
                            ByVal bytes() As Byte, ByRef slaveAddress As Byte, ByRef fc As FunctionCode, _
                            ByRef startingAddress As UInt16, ByRef elementsNumber As UInt16, _
                            ByRef dataBytesIndex As Integer, ByRef fileNumber As UInt16)

        'modbus TCP
        dataBytesIndex = 0
        ' Any non-serial link, UDP included, skips the 6-byte TCP header.
        If tipoConn <> ConnectionType.Serial Then dataBytesIndex += 6

        slaveAddress = bytes(dataBytesIndex)                    '7.2 Posizione Slave
        fc = bytes(dataBytesIndex + 1)                          '7.3 Function Code
        If fc <> FunctionCode.Diagnostics Then
            Dim temp(1) As Byte

            Array.Copy(bytes, dataBytesIndex + 2, temp, 0, 2)   '7.4/5 Numero registro
            ' Wire order is big-endian; reversing lets BitConverter read it here, e.g. 00 6B gives
            ' 107.
            Array.Reverse(temp)
            startingAddress = BitConverter.ToUInt16(temp, 0)

            ' Single writes carry a value, not a count, so the count is fixed at 1.
            If fc = FunctionCode.ForceSingleCoil OrElse fc = FunctionCode.PresetSingleRegister Then
                elementsNumber = 1
            Else
                Array.Copy(bytes, dataBytesIndex + 4, temp, 0, 2)   '7.6/7 Numero registri
                Array.Reverse(temp)                             '(algebric 1's complement for force coils and preset registers functions)
                elementsNumber = BitConverter.ToUInt16(temp, 0)
            End If
        End If
    End Sub

    'controlla se comando e' valido
    Public Function IsValidCommand(ByVal tipoConn As ConnectionType, ByVal bytes() As Byte) As ErrorsEnum
        Dim dataIndex As Integer = 0

        If tipoConn = ConnectionType.Serial Then            'modbus RTU
            ' Shortest frame: address, function, four data bytes, two CRC bytes.
            If bytes.Length < 8 Then Return ErrorsEnum.FewBytes

            'verifica CRC
            Dim crc() As Byte, bl As Integer
            bl = bytes.Length
            ' The last two bytes must equal the CRC pair of everything before them.
            crc = DriverCommon.CRC(bytes, bl - 2)
            If bytes(bl - 2) <> crc(0) OrElse bytes(bl - 1) <> crc(1) Then Return ErrorsEnum.CRCError
        Else                                                'modbus TCP
            dataIndex = 6
            ' Six header bytes plus address, function and four data bytes.
            If bytes.Length < 12 Then Return ErrorsEnum.FewBytes

            'verifica lunghezza
            If bytes(5) <> bytes.Length - 6 Then Return ErrorsEnum.TCPError
        End If

        ' Errore (255) is defined, so it passes this check.
        If Not [Enum].IsDefined(GetType(FunctionCode), bytes(dataIndex + 1)) Then 'function code valido?
            Return ErrorsEnum.IllegalFunction
        ElseIf bytes(dataIndex + 1) = CInt(FunctionCode.Diagnostics) Then
            ' Diagnostics is accepted only with both sub-function bytes zero.
            If bytes(dataIndex + 2) <> 0 OrElse bytes(dataIndex + 3) <> 0 Then Return ErrorsEnum.IllegalFunction
        End If

        Return ErrorsEnum.NoError
    End Function

    'controlla se indirizzo e' in un intervallo e se numero di elementi non e' troppo grande
    Public Function IsDataLimitOK(ByVal fc As FunctionCode, ByVal startingAddress As UInt16, ByVal elementsNumber As UInt16) As ErrorsEnum
        ' Integer sum avoids UInt16 overflow: 65500+100-1 = 65599 is rejected.
        If CInt(startingAddress) + elementsNumber - 1 > 65535 Then Return ErrorsEnum.IllegalDataAddress

        Select Case fc
            Case FunctionCode.ReadCoilStatus, FunctionCode.ReadInputStatus
                ' Only read counts are limited here; write counts pass.
                If elementsNumber > 2000 Then Return ErrorsEnum.IllegalDataValue
            Case FunctionCode.ReadHoldingRegisters, FunctionCode.ReadInputRegisters
                If elementsNumber > 125 Then Return ErrorsEnum.IllegalDataValue
        End Select

        Return ErrorsEnum.NoError
    End Function

    'lunghezza risposta
    Public Function GetResponseLength(ByVal tipoConn As ConnectionType, ByVal fc As FunctionCode, ByVal elementsNumber As UInt16) As Integer
        Dim l As Integer

        ' E.g. 10 registers: serial 2+3+20 = 25 bytes, TCP 6+3+20 = 29.
        If tipoConn = ConnectionType.Serial Then
            l = 2                                               'unit address + fc (1 bytes)
        Else                                                    'modbus TCP
            l = 6                                               '6 bytes di header
        End If

        ' In base al function code
        Select Case fc
            Case FunctionCode.ReadHoldingRegisters, FunctionCode.ReadInputRegisters
                l += 3 + elementsNumber * 2                         '3 bytes di header
            Case FunctionCode.ReadCoilStatus, FunctionCode.ReadInputStatus
                l += 3 + DriverCommon.CeilingModulo(8, elementsNumber) \ 8       '3 bytes di header
            Case FunctionCode.PresetMultipleRegisters, FunctionCode.ForceMultipleCoils
                l += 6                                              '4 bytes di header
                                                                    '2 bytes crc
            Case FunctionCode.ForceSingleCoil, FunctionCode.PresetSingleRegister
                l += 6                                              'fc, startingAddress e elementsNumber
                                                                    '2 bytes crc
        End Select

        Return l
    End Function

    'genera una risposta di errore
    Public Function GetErrorResponse(ByVal tipoConn As ConnectionType, ByVal bytes() As Byte, ByVal err As ErrorsEnum) As Byte()
        Dim response() As Byte, dataIndex As Integer

        If tipoConn = ConnectionType.Serial Then            'modbus RTU
            dataIndex = 0
            ' Address, function, exception code and two CRC bytes; the CRC stays zero here.
            ReDim response(dataIndex + 3 + 2 - 1)              '6 crc
        Else                                                'modbus TCP
            dataIndex = 6
            ' Nine bytes; header bytes 2 to 4 stay zero and the length byte becomes 3.
            ReDim response(dataIndex + 3 - 1)

            '(digit low/high identificativo)
            response(0) = bytes(0)
            response(1) = bytes(1)

            '(digit low/high lunghezza)
            response(5) = response.Length - 6               '11.5 Lunghezza
        End If

        response(dataIndex) = bytes(dataIndex)              '11.3 Unit address xor unit identifier, quando presente
        ' The high bit marks an exception, e.g. function 3 becomes 83 hex.
        response(dataIndex + 1) = bytes(dataIndex + 1) Or &H80    '11.4 Function Code + &x80
        ' Only codes 1 to 3 fit in a byte; larger values throw on conversion.
        response(dataIndex + 2) = err                           '11.5 Exception Code

        Return response
    End Function

End Module
End Namespace
