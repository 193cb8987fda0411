' Bit- and byte-level helpers for integer and Single values. GetBit and SetBit read or change one
' bit after checking the index against the type's width. The conversion functions reinterpret the
' same bits as another type by passing them through BitConverter byte arrays, so no range check or
' rounding takes place. The Shorts_To_* and UShorts_To_* builders are built on LoByte, HiByte and
' the Integer_To_* functions of this class. Byte order follows BitConverter, which puts the
' low-order byte first when BitConverter.IsLittleEndian is True. AllToString and ByteToString
' produce readable text, and the two hex functions forward to Landador.Extensions.
Imports System.Text
Imports Landador.Extensions

Namespace Utils
''' <summary>
''' Classe per la conversione di variabili e bit
''' </summary>
Public NotInheritable Class Converter

    ''' <summary>
    ''' Bit widths of Integer, Short and Byte. Each check accepts indexes from 0 to the width minus
    ''' 1, and the error message shows that same range.
    ''' </summary>
    Private Const mBitInteger As Integer = 32
    Private Const mBitShort As Integer = 16
    Private Const mBitByte As Integer = 8
    ''' <summary>
    ''' The value one is typed once per operand type, so each mask and shift matches its operand; a
    ''' plain literal 1 would be an Integer.
    ''' </summary>
    Private Const mUnoByte As Byte = 1
    Private Const mUnoSByte As SByte = 1
    Private Const mUnoUShort As UShort = 1
    Private Const mUnoUInteger As UInteger = CType(1, UInteger)

    ''' <summary>
    ''' Every member is Shared, and the private constructor keeps the class from being instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Shifts the wanted bit down to position 0 and masks it with 1. For example, i = 6 (binary
    ''' 110) with bit = 1 gives 3 And 1 = 1, so the result is True.
    ''' </summary>
    Public Shared Function GetBit(ByVal i As Integer, ByVal bit As Integer) As Boolean
        If bit >= 0 And bit < mBitInteger Then
            Return CBool((i >> bit) And mUnoByte)
        Else
            ' An index outside 0..31 throws, rather than letting the language wrap the shift count
            ' modulo the width.
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitInteger - 1))
        End If
    End Function
    <CLSCompliant(False)> _
    Public Shared Function GetBit(ByVal i As UInteger, ByVal bit As Integer) As Boolean
        If bit >= 0 And bit < mBitInteger Then
            Return CBool((i >> bit) And mUnoUInteger)
        Else
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitInteger - 1))
        End If
    End Function
    ''' <summary>
    ''' For a signed Short the right shift is arithmetic and copies the sign bit, but masking with 1
    ''' keeps only the requested bit, so bit 15 of -1 reads True. Masking the index with 15 leaves
    ''' it unchanged once the range check has passed.
    ''' </summary>
    Public Shared Function GetBit(ByVal i As Short, ByVal bit As Integer) As Boolean
        If bit >= 0 And bit < mBitShort Then
            Return CBool((i >> (bit And mBitShort - 1)) And mUnoByte)
        Else
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitShort - 1))
        End If
    End Function
    <CLSCompliant(False)> _
    Public Shared Function GetBit(ByVal i As UShort, ByVal bit As Integer) As Boolean
        If bit >= 0 And bit < mBitShort Then
            Return CBool((i >> (bit And mBitShort - 1)) And mUnoUShort)
        Else
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitShort - 1))
        End If
    End Function
    Public Shared Function GetBit(ByVal i As Byte, ByVal bit As Integer) As Boolean
        If bit >= 0 And bit < mBitByte Then
            Return CBool((i >> (bit And mBitByte - 1)) And mUnoByte)
        Else
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitByte - 1))
        End If
    End Function
    Public Shared Function GetBit(ByVal i As SByte, ByVal bit As Integer) As Boolean
        If bit >= 0 And bit < mBitByte Then
            Return CBool((i >> (bit And mBitByte - 1)) And mUnoSByte)
        Else
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitByte - 1))
        End If
    End Function
    ''' <summary>
    ''' Or with 1 &lt;&lt; bit sets the bit and And Not clears it. For example, i = 5 (101) with bit
    ''' 1 set gives 7, and i = 5 with bit 0 cleared gives 4. i is ByRef, so the caller's variable
    ''' changes; a bad index throws and leaves it as it was.
    ''' </summary>
    Public Shared Sub SetBit(ByRef i As Integer, ByVal bit As Integer, ByVal valore As Boolean)
        If bit >= 0 And bit < mBitInteger Then
            If valore Then
                ' Setting bit 31 of 0 gives Integer.MinValue, because that bit is the sign bit.
                i = i Or (1 << bit)
            Else
                i = i And Not (1 << bit)
            End If
        Else
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitInteger - 1))
        End If
    End Sub
    <CLSCompliant(False)> _
    Public Shared Sub SetBit(ByRef i As UInteger, ByVal bit As Integer, ByVal valore As Boolean)
        If bit >= 0 And bit < mBitInteger Then
            If valore Then
                i = i Or (mUnoUInteger << bit)
            Else
                i = i And Not (mUnoUInteger << bit)
            End If
        Else
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitInteger - 1))
        End If
    End Sub
    ''' <summary>
    ''' Shifting a Short one and converting back to Short keeps the arithmetic in 16 bits, so
    ''' setting bit 15 on 0 gives -32768.
    ''' </summary>
    Public Shared Sub SetBit(ByRef i As Short, ByVal bit As Integer, ByVal valore As Boolean)
        If bit >= 0 And bit < mBitShort Then
            If valore Then
                i = CType(i Or CType(CShort(1) << (bit And mBitShort - 1), Short), Short)
            Else
                i = CType(i And Not CType(CShort(1) << (bit And mBitShort - 1), Short), Short)
            End If
        Else
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitShort - 1))
        End If
    End Sub
    <CLSCompliant(False)> _
    Public Shared Sub SetBit(ByRef i As UShort, ByVal bit As Integer, ByVal valore As Boolean)
        If bit >= 0 And bit < mBitShort Then
            If valore Then
                i = CType(i Or CType(mUnoUShort << (bit And mBitShort - 1), UShort), UShort)
            Else
                i = CType(i And Not CType(mUnoUShort << (bit And mBitShort - 1), UShort), UShort)
            End If
        Else
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitShort - 1))
        End If
    End Sub
    Public Shared Sub SetBit(ByRef i As Byte, ByVal bit As Integer, ByVal valore As Boolean)
        If bit >= 0 And bit < mBitByte Then
            If valore Then
                i = CType(i Or CType(mUnoByte << (bit And mBitByte - 1), Byte), Byte)
            Else
                i = CType(i And Not CType(mUnoByte << (bit And mBitByte - 1), Byte), Byte)
            End If
        Else
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitByte - 1))
        End If
    End Sub
    ''' <summary>
    ''' Bit 7 is the sign bit here, so setting it on 0 gives -128.
    ''' </summary>
    Public Shared Sub SetBit(ByRef i As SByte, ByVal bit As Integer, ByVal valore As Boolean)
        If bit >= 0 And bit < mBitByte Then
            If valore Then
                i = CType(i Or CType(mUnoSByte << (bit And mBitByte - 1), SByte), SByte)
            Else
                i = CType(i And Not CType(mUnoSByte << (bit And mBitByte - 1), SByte), SByte)
            End If
        Else
            Throw New Exception(String.Format(Testi.TestiDLL.UtilBytesErrorBit, 0, mBitByte - 1))
        End If
    End Sub

    ''' <summary>
    ''' A negative value is raised by 256 to the unsigned value with the same bit pattern, so -1
    ''' becomes 255 and -128 becomes 128. Non-negative values pass through unchanged.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Shared Function SByteToByte(ByVal val As SByte) As Byte
        If val < 0 Then
            Return Convert.ToByte(val + 256)
        Else
            Return Convert.ToByte(val)
        End If
    End Function
    ''' <summary>
    ''' A value above 127 is lowered by 256, so 200 becomes -56 and 255 becomes -1. The result
    ''' always lies in -128..127, so Convert.ToSByte cannot overflow.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Shared Function ByteToSByte(ByVal val As Byte) As SByte
        If val > [SByte].MaxValue Then
            Return Convert.ToSByte(val - 256)
        Else
            Return Convert.ToSByte(val)
        End If
    End Function
    ''' <summary>
    ''' Reinterprets the two bytes without an overflow check, so 65535 becomes -1 and 32768 becomes
    ''' -32768.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Shared Function UShort_To_Short(ByVal val As UShort) As Short
        Return BitConverter.ToInt16(BitConverter.GetBytes(val), 0)
    End Function
    <CLSCompliant(False)> _
    Public Shared Function Short_To_UShort(ByVal val As Short) As UShort
        Return BitConverter.ToUInt16(BitConverter.GetBytes(val), 0)
    End Function
    ''' <summary>
    ''' Returns element 0 of the BitConverter bytes. On a little-endian machine 0x1234 gives LoByte
    ''' 0x34, and HiByte (element 1) gives 0x12.
    ''' </summary>
    Public Shared Function LoByte(ByVal val As Short) As Byte
        Return BitConverter.GetBytes(val)(0)
    End Function
    <CLSCompliant(False)> _
    Public Shared Function LoByte(ByVal val As UShort) As Byte
        Return BitConverter.GetBytes(val)(0)
    End Function
    Public Shared Function HiByte(ByVal val As Short) As Byte
        Return BitConverter.GetBytes(val)(1)
    End Function
    <CLSCompliant(False)> _
    Public Shared Function HiByte(ByVal val As UShort) As Byte
        Return BitConverter.GetBytes(val)(1)
    End Function
    ''' <summary>
    ''' Replaces one byte of the value and rebuilds it, leaving the other byte untouched. For
    ''' example, SetLoByte on 0x1234 with 0xFF gives 0x12FF.
    ''' </summary>
    Public Shared Sub SetLoByte(ByRef var As Short, ByVal val As Byte)
        Dim b As Byte() = BitConverter.GetBytes(var)
        b(0) = val
        var = BitConverter.ToInt16(b, 0)
    End Sub
    Public Shared Sub SetLoByte(ByRef var As UShort, ByVal val As Byte)
        Dim b As Byte() = BitConverter.GetBytes(var)
        b(0) = val
        var = BitConverter.ToUInt16(b, 0)
    End Sub
    Public Shared Sub SetHiByte(ByRef var As Short, ByVal val As Byte)
        Dim b As Byte() = BitConverter.GetBytes(var)
        b(1) = val
        var = BitConverter.ToInt16(b, 0)
    End Sub
    Public Shared Sub SetHiByte(ByRef var As UShort, ByVal val As Byte)
        Dim b As Byte() = BitConverter.GetBytes(var)
        b(1) = val
        var = BitConverter.ToUInt16(b, 0)
    End Sub
    ''' <summary>
    ''' lo goes to index 0, so on little-endian lo = 0x34 and hi = 0x12 give 4660 (0x1234). A hi
    ''' byte of 0x80 or more gives a negative Short.
    ''' </summary>
    Public Shared Function Bytes_To_Short(ByVal lo As Byte, ByVal hi As Byte) As Short
        Return BitConverter.ToInt16(New Byte() {lo, hi}, 0)
    End Function
    Public Shared Function Bytes_To_UShort(ByVal lo As Byte, ByVal hi As Byte) As UShort
        Return BitConverter.ToUInt16(New Byte() {lo, hi}, 0)
    End Function
    ''' <summary>
    ''' Reinterprets the four bytes, so UInteger.MaxValue becomes -1 and an Integer of -1 comes back
    ''' as 4294967295.
    ''' </summary>
    Public Shared Function UInteger_To_Integer(ByVal val As UInteger) As Integer
        Return BitConverter.ToInt32(BitConverter.GetBytes(val), 0)
    End Function
    Public Shared Function Integer_To_UInteger(ByVal val As Integer) As UInteger
        Return BitConverter.ToUInt32(BitConverter.GetBytes(val), 0)
    End Function
    Public Shared Function ULong_To_Long(ByVal val As ULong) As Long
        Return BitConverter.ToInt64(BitConverter.GetBytes(val), 0)
    End Function
    Public Shared Function Long_To_ULong(ByVal val As Long) As ULong
        Return BitConverter.ToUInt64(BitConverter.GetBytes(val), 0)
    End Function
    ''' <summary>
    ''' Returns the IEEE 754 bit pattern, not a rounded number: 1.0F gives 1065353216 (0x3F800000).
    ''' Integer_To_Single reverses this exactly.
    ''' </summary>
    Public Shared Function Single_To_Integer(ByVal val As Single) As Integer
        Return BitConverter.ToInt32(BitConverter.GetBytes(val), 0)
    End Function
    Public Shared Function Single_To_UInteger(ByVal val As Single) As UInteger
        Return BitConverter.ToUInt32(BitConverter.GetBytes(val), 0)
    End Function
    Public Shared Function Integer_To_Single(ByVal val As Integer) As Single
        Return BitConverter.ToSingle(BitConverter.GetBytes(val), 0)
    End Function
    Public Shared Function UInteger_To_Single(ByVal val As UInteger) As Single
        Return BitConverter.ToSingle(BitConverter.GetBytes(val), 0)
    End Function

    ''' <summary>
    ''' Reads the first two bytes, which are the low 16 bits on little-endian. For 1.0F, LoShort is
    ''' 0.
    ''' </summary>
    Public Shared Function LoShort(ByVal val As Integer) As Short
        Return BitConverter.ToInt16(BitConverter.GetBytes(val), 0)
    End Function
    Public Shared Function LoShort(ByVal val As UInteger) As Short
        Return BitConverter.ToInt16(BitConverter.GetBytes(val), 0)
    End Function
    Public Shared Function LoShort(ByVal val As Single) As Short
        Return BitConverter.ToInt16(BitConverter.GetBytes(val), 0)
    End Function
    ''' <summary>
    ''' Offset 2 reads the upper two bytes on little-endian, so 1.0F gives 16256 (0x3F80).
    ''' </summary>
    Public Shared Function HiShort(ByVal val As Integer) As Short
        Return BitConverter.ToInt16(BitConverter.GetBytes(val), 2)
    End Function
    Public Shared Function HiShort(ByVal val As UInteger) As Short
        Return BitConverter.ToInt16(BitConverter.GetBytes(val), 2)
    End Function
    Public Shared Function HiShort(ByVal val As Single) As Short
        Return BitConverter.ToInt16(BitConverter.GetBytes(val), 2)
    End Function
    ''' <summary>
    ''' Same byte positions as LoShort and HiShort, but unsigned, so a half of 0xFFFF reads as 65535
    ''' instead of -1.
    ''' </summary>
    Public Shared Function LoUShort(ByVal val As Integer) As UShort
        Return BitConverter.ToUInt16(BitConverter.GetBytes(val), 0)
    End Function
    Public Shared Function LoUShort(ByVal val As UInteger) As UShort
        Return BitConverter.ToUInt16(BitConverter.GetBytes(val), 0)
    End Function
    Public Shared Function LoUShort(ByVal val As Single) As UShort
        Return BitConverter.ToUInt16(BitConverter.GetBytes(val), 0)
    End Function
    Public Shared Function HiUShort(ByVal val As Integer) As UShort
        Return BitConverter.ToUInt16(BitConverter.GetBytes(val), 2)
    End Function
    Public Shared Function HiUShort(ByVal val As UInteger) As UShort
        Return BitConverter.ToUInt16(BitConverter.GetBytes(val), 2)
    End Function
    Public Shared Function HiUShort(ByVal val As Single) As UShort
        Return BitConverter.ToUInt16(BitConverter.GetBytes(val), 2)
    End Function

    ''' <summary>
    ''' Lays out lo's two bytes and then hi's, which reverses LoShort and HiShort. For example, lo =
    ''' 1 and hi = 2 give 131073 (0x00020001).
    ''' </summary>
    Public Shared Function Shorts_To_Integer(ByVal lo As Short, ByVal hi As Short) As Integer
        Return BitConverter.ToInt32(New Byte() {LoByte(lo), HiByte(lo), LoByte(hi), HiByte(hi)}, 0)
    End Function
    ''' <summary>
    ''' The sign bit of hi becomes bit 31 of the result, so lo = 0 and hi = -1 give 4294901760
    ''' (0xFFFF0000).
    ''' </summary>
    Public Shared Function Shorts_To_UInteger(ByVal lo As Short, ByVal hi As Short) As UInteger
        Return Integer_To_UInteger(Shorts_To_Integer(lo, hi))
    End Function
    ''' <summary>
    ''' lo = 0 and hi = 16256 rebuild the bit pattern of 1.0F.
    ''' </summary>
    Public Shared Function Shorts_To_Single(ByVal lo As Short, ByVal hi As Short) As Single
        Return Integer_To_Single(Shorts_To_Integer(lo, hi))
    End Function
    Public Shared Function UShorts_To_Integer(ByVal lo As UShort, ByVal hi As UShort) As Integer
        Return BitConverter.ToInt32(New Byte() {LoByte(lo), HiByte(lo), LoByte(hi), HiByte(hi)}, 0)
    End Function
    Public Shared Function UShorts_To_UInteger(ByVal lo As UShort, ByVal hi As UShort) As UInteger
        Return Integer_To_UInteger(UShorts_To_Integer(lo, hi))
    End Function
    Public Shared Function UShorts_To_Single(ByVal lo As UShort, ByVal hi As UShort) As Single
        Return Integer_To_Single(UShorts_To_Integer(lo, hi))
    End Function

    ''' <summary>
    ''' Nothing gives "Nothing", including as a list element. Any IList, arrays included, becomes
    ''' its elements joined by ";" inside brackets, recursing into nested lists: {1, {2, 3}} gives
    ''' "[1;[2;3]]" and an empty list gives "[]". A String is not an IList, so it goes through
    ''' ToString.
    ''' </summary>
    Public Shared Function AllToString(ByVal o As Object) As String
        If o Is Nothing Then
            Return "Nothing"
        ElseIf TypeOf o Is System.Collections.IList Then
            Dim l As System.Collections.IList = CType(o, System.Collections.IList)
            If l.Count = 0 Then Return "[]"
            Dim s As String = "[" & AllToString(l(0))
            For i As Integer = 1 To l.Count - 1
                s &= ";" & AllToString(l(i))
            Next i
            s &= "]"
            Return s
        Else
            Return o.ToString
        End If
    End Function

    ''' <summary>
    ''' Forwards to the Landador.Extensions method of the same name, passing "-" as its argument.
    ''' </summary>
    Public Shared Function BytesToHexString(ByVal bytes As Byte()) As String
        Return bytes.BytesToHexString("-")
    End Function

    Public Shared Function HexStringToBytes(ByVal s As String) As Byte()
        Return s.HexStringToBytes
    End Function

    ''' <summary>
    ''' Base-2 text padded to eight digits: 5 gives "00000101".
    ''' </summary>
    Public Shared Function ByteToString(ByVal val As Byte) As String
        Return Convert.ToString(val, 2).PadLeft(8, "0"c)
    End Function

End Class
End Namespace
