''' <summary>
''' Stand-in for the obfuscator's string helpers that hide the Utility library's own strings
''' (co.aij, ca.yx, and the numbered string table findstring/fmtmsg). The hidden strings are not
''' decoded: every helper returns an empty string. Linked into the Utility library.
''' </summary>
Friend NotInheritable Class co
    Public Shared Function aij(ByVal id As Integer) As String
        Return String.Empty
    End Function
End Class

Friend NotInheritable Class ca
    Public Shared Function yx(ByVal id As Integer) As String
        Return String.Empty
    End Function
End Class

Friend Module HiddenStringTable
    Public Function findstring(ByVal id As Integer) As String
        Return String.Empty
    End Function

    Public Function fmtmsg(ByVal format As String, ByVal ParamArray args() As Object) As String
        Return String.Empty
    End Function
End Module
