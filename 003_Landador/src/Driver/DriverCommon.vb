Namespace Driver
    ''' <summary>
    ''' Helpers shared by the drivers (the fan server and the Modbus slave engine).
    ''' </summary>
    Public Module DriverCommon
        Private mLastID As Integer

        ''' <summary>
        ''' Modbus CRC-16 (polynomial A001 hex, start FFFF hex) of the first length bytes; low byte
        ''' first, as it goes on the wire.
        ''' </summary>
        Public Function CRC(ByVal bytes() As Byte, ByVal length As Integer) As Byte()
            Dim c As Integer = &HFFFF
            For i As Integer = 0 To length - 1
                c = c Xor bytes(i)
                For b As Integer = 1 To 8
                    c = If((c And 1) = 1, (c >> 1) Xor &HA001, c >> 1)
                Next
            Next
            Return New Byte() {CByte(c And &HFF), CByte(c >> 8)}
        End Function

        ''' <summary>
        ''' Value rounded up to a multiple of modulo, e.g. (8, 10) gives 16.
        ''' </summary>
        Public Function CeilingModulo(ByVal modulo As Integer, ByVal value As Integer) As Integer
            Return ((value + modulo - 1) \ modulo) * modulo
        End Function

        ''' <summary>
        ''' A number not given before in this run, as text, for default names such as "Conn1".
        ''' </summary>
        Public Function GetID() As String
            Return Threading.Interlocked.Increment(mLastID).ToString
        End Function
    End Module
End Namespace
