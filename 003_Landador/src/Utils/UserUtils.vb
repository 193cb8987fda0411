Imports System.Security.Principal

Namespace Utils
''' <summary>
''' Funzioni di appoggio per la gestione e verifica degli utenti in Windows
''' </summary>
Public NotInheritable Class UserUtils

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Determina se l'utente attuale appartiene al gruppo Administrator
    ''' </summary>
    Public Shared Function IsAdministrator() As Boolean
        Dim identity As WindowsIdentity = WindowsIdentity.GetCurrent()
        Dim principal As WindowsPrincipal = New WindowsPrincipal(identity)
        ' Checks the token of the current process, so under UAC a non-elevated process run by an
        ' administrator returns False.
        Return principal.IsInRole(WindowsBuiltInRole.Administrator)
    End Function

End Class
End Namespace
