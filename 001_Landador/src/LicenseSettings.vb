' Holds the persisted license choice: the installation and registration codes and whether the
' software license is the active kind. Restore rewrites every "Licence" in the file to "License"
' before deserializing, so files using that spelling load into these properties. Restore lets
' failures reach the caller, while RestoreOrEmpty returns empty settings when the file is missing
' or cannot be read.
Imports System
Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization
Imports Landador.Configurazione

<System.Reflection.Obfuscation([Exclude]:=True)> Public Class LicenseSettings : Inherits UserSettingsBase

    Property InstallationCode As String = String.Empty
    Property RegistrationCode As String = String.Empty
    Property SoftwareLicense As Boolean = False

    Public Shared Shadows Function Restore(ByVal file As String) As LicenseSettings
        checkFile(file)
        Return UserSettingsBase.Restore(Of LicenseSettings)(file)
    End Function

    Public Shared Shadows Function RestoreOrEmpty(ByVal file As String) As LicenseSettings
        If System.IO.File.Exists(file) Then
            checkFile(file)
            Try
                Return UserSettingsBase.Restore(Of LicenseSettings)(file)
            Catch ex As Exception
                Return New LicenseSettings
            End Try
        Else
            Return New LicenseSettings
        End If
    End Function

    Private Shared Sub checkFile(ByVal file As String)
        If System.IO.File.Exists(file) Then
            Dim contents = Utils.FileUtils.ReadFromFile(file)
            ' The file is rewritten only when the spelling is present, so later loads skip the
            ' write.
            If contents.Contains("Licence") Then
                contents = contents.Replace("Licence", "License")
                Utils.FileUtils.WriteToFile(contents, file, True)
            End If
        End If
    End Sub

    Public Sub New()
    End Sub

    Public Sub New(file As String)
        MyBase.New(file)
    End Sub
End Class
