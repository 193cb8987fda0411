Option Explicit On

Module Base32
    ''' <summary>
    ''' 32 symbols, one for each 5-bit value; a symbol's position in this string is its value.
    ''' </summary>
    Const VALID_CHARS As String = "0AB1CD2EF3GH4JK5LM6NP7QR8TUV9WXY"
#Region "Functions"
    ''' <summary>Converte una stringa in stringa Base32</summary>
    ''' <param name="str">La stringa che si vuole convertire</param>
    ''' <returns>La rappresentazione della stringa in codifica Base32</returns>
    Function StrToBase32(ByVal str As String) As String
        ' In VB a Nothing string also equals String.Empty, so Nothing gives an empty result.
        If str = String.Empty Then
            Return String.Empty
        Else
            Dim bytes() As Byte = Base32.StringToBytes(str)
            Return Base32.BytesToBase32(bytes)
        End If
    End Function
    ''' <summary>Converte una stringa codificata in Base32 in stringa</summary>
    ''' <param name="Base32Str">La stringa codificata Base32 che si vuole convertire</param>
    ''' <returns>La rappresentazione della stringa in chiaro</returns>
    Function Base32ToStr(ByVal Base32Str As String) As String
        Dim bytes() As Byte = Base32ToBytes(Base32Str)
        Return Base32.BytesToString(bytes)
    End Function
    ''' <summary>Converte un vettore di byte in stringa Base32</summary>
    ''' <param name="bytes">Il vettore da convertire</param>
    ''' <returns>La rappresentazione dei byte in codifica Base32</returns>
    Function BytesToBase32(ByVal bytes() As Byte) As String
        Dim ris As String = String.Empty
        Dim str As String = String.Empty
        Dim bVect() As Byte, valore As Int32
        Dim i As Integer
        ' The buffer holds a salt byte, the payload and a checksum, rounded up to whole 5-byte
        ' blocks: 3 bytes give 5, and 4 bytes give 10.
        If ((bytes.Length + 2) Mod 5 <> 0) Then
            ReDim bVect(((bytes.Length + 2) \ 5 + 1) * 5 - 1)
        Else
            ReDim bVect(bytes.Length + 2 - 1)
        End If
        Randomize()
        ' The random salt makes each encoding of the same data differ.
        bVect(0) = CByte(255 * Rnd())

        ' Each byte is the running sum mod 256 of the salt and the payload so far, and decoding
        ' takes differences: salt 200 and byte 100 give 44.
        For i = 1 To bytes.Length
            bVect(i) = CByte((CInt(bytes(i - 1)) + bVect(i - 1)) Mod 256)
        Next

        ' Padding repeats the last value, so it decodes to zero bytes.
        For i = bytes.Length + 1 To bVect.Length - 2
            bVect(i) = bVect(i - 1)
        Next
        For i = 0 To bVect.Length - 2
            valore += bVect(i)
        Next
        ' The checksum is the sum of all preceding bytes mod 256.
        bVect(bVect.Length - 1) = CByte(valore Mod 256)
        For i = 0 To bVect.Length - 1
            ris = ris & Hex(bVect(i)).PadLeft(2, "0"c)
        Next

        ' Each 5 hex digits (20 bits) become 4 symbols, lowest 5 bits first, so every 5 bytes give
        ' 8 symbols.
        For i = 0 To ris.Length \ 5 - 1
            valore = CInt("&H" & Mid(ris, 1 + (i * 5), 5))
            For j As Integer = 1 To 4
                str = str & VALID_CHARS.Chars(valore Mod 32)
                valore = CInt(valore \ 32)
            Next
        Next
        Return str
    End Function
    ''' <summary>Converte un stringa codificata Bas32 in vettore di byte</summary>
    ''' <param name="Base32Str">La stringa codificata Base32 che si vuole convertire</param>
    ''' <returns>La rappresentazione dei byte Base32Str</returns>
    Function Base32ToBytes(ByVal Base32Str As String) As Byte()
        Dim str As String = String.Empty
        Try
            ' Only whole 8-symbol groups are accepted. A wrong length, an unknown symbol, a bad
            ' checksum or any exception returns Nothing.
            If Base32Str.Length Mod 8 = 0 Then
                Dim j, dato, valore As Integer
                For i As Integer = 0 To Base32Str.Length \ 4 - 1
                    dato = 0
                    For j = 0 To 3
                        valore = indice(CChar(Base32Str.Chars(i * 4 + j)))
                        If valore <> 0 Then
                            ' indice is 1-based, hence the subtraction; symbol j carries the
                            ' weight 32^j.
                            dato += (valore - 1) * CInt(Math.Pow(CDbl(32), CDbl(j)))
                        Else
                            Return Nothing
                        End If
                    Next
                    str += Hex(dato).PadLeft(5, "0"c)
                Next
                Dim bVect(str.Length \ 2 - 1) As Byte
                For i As Integer = 0 To CInt(str.Length / 2) - 1
                    bVect(i) = CByte("&H" & Mid(str, (i * 2) + 1, 2))
                Next
                dato = 0
                For i As Integer = 0 To bVect.Length - 2
                    dato += bVect(i)
                Next
                If bVect(bVect.Length - 1) = CByte(dato Mod 256) Then
                    ' The salt and checksum are dropped, but padding remains as trailing zero
                    ' bytes.
                    Dim bytes(bVect.Length - 3) As Byte
                    For i As Integer = 0 To bVect.Length - 3
                        bytes(i) = CByte((CInt(bVect(i + 1)) - bVect(i) + 256) Mod 256)
                    Next
                    Return bytes
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch
            Return Nothing
        End Try
    End Function
    Function TogliSeparatore(ByVal str As String) As String
        Dim s As String
        If str Is Nothing Then Return Nothing
        If str = String.Empty Then Return String.Empty
        ' Expects 4-symbol groups joined by hyphens, so n groups take 5n-1 chars, e.g. 9 for
        ' "ABCD-EFGH". Only the length after removing hyphens is checked; a mismatch gives an
        ' empty string.
        If (str.Length + 1) Mod 5 = 0 Then
            Dim puliti As Integer = ((str.Length + 1) \ 5) * 4
            s = String.Join(String.Empty, str.Split("-"c))
            If s.Length = puliti Then
                Return s
            Else
                Return String.Empty
            End If
        Else
            Return String.Empty
        End If
    End Function
    Function InserisciSeparatore(ByVal str As String) As String
        InserisciSeparatore = String.Empty
        Dim i As Integer
        If str Is Nothing Then Return Nothing
        If str = String.Empty Then Return String.Empty
        ' Inverse of TogliSeparatore; a length that is not a multiple of 4 gives an empty string.
        If (str.Length Mod 4) = 0 Then
            For i = 0 To str.Length \ 4 - 1
                If i <> 0 Then
                    InserisciSeparatore = InserisciSeparatore & "-"
                End If
                InserisciSeparatore = InserisciSeparatore & Mid(str, i * 4 + 1, 4)
            Next
        Else
            Return String.Empty
        End If
    End Function
#End Region
#Region "Support functions"
    Private Function indice(ByVal c As Char) As Integer
        For i As Integer = 0 To VALID_CHARS.Length - 1
            If VALID_CHARS.Chars(i) = c Then Return (i + 1)
        Next
        Return 0
    End Function

    ''' <summary>Converte un vettore di byte a stringa</summary>
    ''' <param name="bytes">Il vettore di byte che si vuole convertire</param>
    ''' <returns>La stringa dei bytes in ingresso</returns>
    Function BytesToString(ByVal bytes() As Byte) As String
        Dim ris As String = String.Empty
        If bytes Is Nothing Then Return String.Empty
        For i As Integer = 0 To bytes.Length - 1
            ris &= Chr(bytes(i))
        Next
        Return ris
    End Function
    ''' <summary>Converte una stringa in vettore di byte</summary>
    ''' <param name="str">La stringa che si vuole convertire</param>
    ''' <returns>Il vettore di byte che rappresenta str</returns>
    Function StringToBytes(ByVal str As String) As Byte()
        ' Empty or Nothing input gives Nothing, not an empty array.
        If str = String.Empty Then Return Nothing
        Dim bytes(str.Length - 1) As Byte
        For i As Integer = 0 To str.Length - 1
            ' An Asc code outside 0–255 makes CByte throw an OverflowException.
            bytes(i) = CByte(Asc(str.Chars(i)))
        Next
        Return bytes
    End Function
#End Region
End Module
