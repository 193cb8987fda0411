' Shared string constants name the General section and its keys, so every user spells them the
' same way.
Namespace Driver
    Public Module modDefinizioni

        Public Const sezGeneral As String = "General"

        Public Const chVersione As String = "Version"
        Public Const chNomeApp As String = "AppName"
        Public Const chNumConn As String = "NumConn"
        Public Const chNumDisp As String = "NumDisp"
        Public Const chNumVar As String = "NumVar"

    End Module
End Namespace
