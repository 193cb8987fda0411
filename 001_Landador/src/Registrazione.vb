Friend Module Registrazione

    'Caratteri validi per le chiavi di attivazione
    'Base32 senza vocali
    Private Const VALID_CHARS As String = "0123456789ABCDEFGHJKLMNPQRTUVWXY"

    'Questa funzione genera la chiave di attivazione
    Public Function GenerateKey(ByVal sRegisteredName As String, _
        ByVal sAppChars As String) As String

        Dim oMD5 As New Security.Cryptography.MD5CryptoServiceProvider
        Dim oBytes() As Byte
        Dim i, x As Integer
        Dim sKey As String

        'Creazione hash
        oBytes = Base32.StringToBytes(sRegisteredName & sAppChars)
        oMD5.ComputeHash(oBytes)

        sKey = String.Empty
        For i = 0 To 15
            x = oMD5.Hash(i) Mod 32
            sKey = sKey & Mid(VALID_CHARS, x + 1, 1)
        Next i

        Return sKey

    End Function

    'Questa funzione verifica la correttezza di una chiave di attivazione
    Public Function IsKeyOK(ByVal sKey As String, _
                            ByVal sRegisteredName As String, _
                            ByVal sAppChars As String) As Boolean

        Dim oMD5 As New Security.Cryptography.MD5CryptoServiceProvider
        Dim oBytes() As Byte
        Dim i, x As Integer
        Dim sValidKey As String

        'Creazione hash
        oBytes = Base32.StringToBytes(sRegisteredName & sAppChars)
        oMD5.ComputeHash(oBytes)

        sValidKey = String.Empty
        For i = 0 To 15
            x = oMD5.Hash(i) Mod 32
            sValidKey = sValidKey & Mid(VALID_CHARS, x + 1, 1)
        Next i

        Return (sValidKey = sKey)

    End Function


End Module
