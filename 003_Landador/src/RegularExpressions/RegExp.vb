Namespace RegularExpressions
    ''' <summary>
    ''' The input patterns of the forms' text boxes (RegExTextBox2) and of the host address checks,
    ''' with the message shown when a text does not match.
    ''' </summary>
    Public NotInheritable Class RegExp
        Public Enum Patterns
            AddressTCPIP
            IPAddress
            NoSpaces
            nome
            numero
            UserName
            RE_NOME_VARIABILE
        End Enum

        Private Const IPV4 As String = "((25[0-5]|2[0-4][0-9]|1[0-9][0-9]|[1-9][0-9]|[0-9])\.){3}(25[0-5]|2[0-4][0-9]|1[0-9][0-9]|[1-9][0-9]|[0-9])"

        Private Sub New()
        End Sub

        ''' <summary>The pattern, anchored at the start and at the end of the text as asked.</summary>
        Public Shared Function GetPattern(ByVal pattern As Patterns, Optional ByVal matchStart As Boolean = True, Optional ByVal matchEnd As Boolean = True) As String
            Dim p As String
            Select Case pattern
                Case Patterns.AddressTCPIP : p = IPV4
                Case Patterns.IPAddress : p = "((" & IPV4 & ")|(\\\\[a-zA-Z]\w*\\[a-zA-Z]\w*|[a-zA-Z]\w*))"
                Case Patterns.numero : p = "(-?[0-9]+)"
                Case Patterns.RE_NOME_VARIABILE : p = "\w{1,32}"
                Case Else : p = "(\w{1,32})"
            End Select
            Return If(matchStart, "^", String.Empty) & "(" & p & ")" & If(matchEnd, "$", String.Empty)
        End Function

        ''' <summary>What a text of the pattern must be.</summary>
        Public Shared Function GetMessage(ByVal pattern As Patterns) As String
            Select Case pattern
                Case Patterns.AddressTCPIP : Return "Indirizzo IP non valido (es. 192.168.0.1)"
                Case Patterns.IPAddress : Return "Indirizzo IP o nome host non valido"
                Case Patterns.numero : Return "Inserire un numero intero"
                Case Else : Return "Da 1 a 32 lettere, cifre o _, senza spazi"
            End Select
        End Function
    End Class
End Namespace
