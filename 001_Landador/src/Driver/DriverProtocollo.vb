' Builds the byte frames sent to a drive and checks the frames it sends back. GetCommand chooses a
' frame length and header byte for each function code. It packs the 5-bit device address into byte
' 1, with a per-command value in that byte's upper three bits. It puts the group in byte 2, any
' data bytes after that, and an XOR checksum in the last byte. CheckResponse runs the same
' checksum routine over a reply and compares the result with the reply's last byte.
Imports Landador.Extensions

Namespace Driver
Public Module DriverProtocollo

    ' Unito di dati
    Public Enum ProtocolDataType As Integer
        TYPE_BOOLEAN
        TYPE_INT
        TYPE_UINT
        TYPE_LONG
        TYPE_REAL
        TYPE_DOUBLE
        TYPE_BCD
        TYPE_BYTE
    End Enum

    ' Aree su cui e possibile effettuare una lettura
    Public Enum ProtocolArea As Integer
        Status
        EEPROM
        ActualSpeed
    End Enum

#Region " Enum "

    ''' <summary>
    ''' The first four members are 0 to 3, Write is pinned to 6, and Read follows as 7. These values
    ''' only pick a branch in GetCommand and are never written into a frame.
    ''' </summary>
    Public Enum CodiciFunzione
        GetStatus
        GetActualSpeed
        SetTargetSpeed
        SoftwareReset

        Write = 6
        Read
    End Enum

#End Region


    ''' <summary>
    ''' cf must be one of the six listed codes; any other value leaves tx as Nothing, and the
    ''' assignment after the Select then throws. Frames are 4 bytes (no data), 5 bytes (databyte1 at
    ''' index 3) or 6 bytes (both data bytes at 3 and 4). Only Write uses databyte2.
    ''' </summary>
    Public Function GetCommand(ByVal cf As CodiciFunzione, ByVal address As Integer, ByVal group As Byte, ByVal databyte1 As Byte, ByVal databyte2 As Byte) As Byte()

        Dim tx() As Byte = Nothing

        Select Case cf

            Case CodiciFunzione.GetStatus
                ReDim tx(4)
                tx(0) = &H35
                ' GetStatus keeps only the 5 address bits and adds no command bits, so address 35
                ' (&H23) becomes &H03 here.
                tx(1) = address And &H1F
                tx(3) = databyte1

            Case CodiciFunzione.GetActualSpeed
                ReDim tx(3)
                tx(0) = &H15
                ' For example, address 3 gives 3 Or &H20 = &H23. Bits above the fifth are masked
                ' off first, so the address cannot spill into the command bits.
                tx(1) = (address And &H1F) Or &H20

            Case CodiciFunzione.SetTargetSpeed
                ReDim tx(4)
                tx(0) = &H35
                tx(1) = (address And &H1F) Or &H40
                tx(3) = databyte1

            Case CodiciFunzione.SoftwareReset
                ReDim tx(3)
                tx(0) = &H15
                tx(1) = (address And &H1F) Or &H60

            Case CodiciFunzione.Write
                ReDim tx(5)
                tx(0) = &H55
                tx(1) = (address And &H1F) Or &HC0
                tx(3) = databyte1
                tx(4) = databyte2

            Case CodiciFunzione.Read
                ' Richiede la variabile a commandRead, che stabilisce in quale area è contenuta
                ReDim tx(4)
                tx(0) = &H35
                tx(1) = (address And &H1F) Or &HE0
                tx(3) = databyte1

        End Select

        ' Every frame length puts the group at index 2 and the checksum in the final slot.
        tx(2) = group
        ' The checksum routine receives the count of bytes that come before the checksum slot.
        ' That slot still holds zero at this point, so it would not change an XOR even if it were
        ' included.
        tx(tx.Length - 1) = CommonFunctions.CheckSumXor(tx, tx.Length - 1)

        Return tx

    End Function
    ''' <summary>
    ''' The return value is inverted: True means the reply is rejected and strError holds a message,
    ''' and False means the length and checksum passed. strError is cleared first, so a caller never
    ''' sees a stale message.
    ''' </summary>
    Public Function CheckResponse(ByVal bytRisposta() As Byte, ByRef strError As String) As Boolean
        strError = String.Empty

        Try
            ' Four bytes is the length of the shortest frame GetCommand builds, and it leaves room
            ' for a checksum byte after the data.
            If bytRisposta.Length < 4 Then
                modMain.LandadorApplication.Logger.WriteError(Landador.Risorse.TestiCommon.ControlloLunghezza.FormatWith(BitConverter.ToString(bytRisposta)), True)
                strError = Risorse.TestiCommon.ComErrorPochiByte
                Return True
            End If

            Dim x As Integer = bytRisposta.Length

            ' The reply's checksum is computed over every byte except the last. That last byte is
            ' the received checksum it must match.
            Dim checksum As Byte = DirectCast(CommonFunctions.CheckSumXor(bytRisposta, x - 1), Byte)

            If bytRisposta(x - 1) <> checksum Then
                strError = Landador.Risorse.TestiCommon.ComErrorCRC
                modMain.LandadorApplication.Logger.WriteError(Landador.Risorse.TestiCommon.ControlloLunghezza.FormatWith(BitConverter.ToString(bytRisposta)), True)
                Return True
            End If

            Return False

        Catch ex As Exception
            ' An exception during the check is logged and the reply is treated as bad.
            modMain.LandadorApplication.Logger.WriteException(ex.ToString, True)
            modMain.LandadorApplication.Logger.WriteError(Landador.Risorse.TestiCommon.ControlloLunghezza.FormatWith(BitConverter.ToString(bytRisposta)), True)
            Return True
        End Try

    End Function

End Module
End Namespace
