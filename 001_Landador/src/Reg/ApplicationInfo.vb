' Carries an application name, installation code, registration code and host name as XML through
' XmlSerializer. Instances can be turned into bytes and back, parsed from an XML string, copied by
' a serialize-and-deserialize round trip, or loaded from a settings file through
' UserSettingsBase.Restore.
Imports System
Imports System.IO
Imports System.Reflection
Imports System.Xml.Serialization
Imports Landador.Configurazione

Namespace Reg
<System.Reflection.Obfuscation([Exclude]:=True)> Public Class ApplicationInfo : Inherits UserSettingsBase

    Public Property Application As String
    Public Property InstallationCode As String
    Public Property RegistrationCode As String
    Public Property HostName As String

    ''' <summary>
    ''' XmlSerializer needs this parameterless constructor to rebuild instances.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(application As String, installationCode As String, registrationCode As String, hostName As String)
        Me.Application = application
        Me.InstallationCode = installationCode
        Me.RegistrationCode = registrationCode
        Me.HostName = hostName
    End Sub

    Public Function GetBytes() As Byte()
        Dim mem As New MemoryStream
        Dim sx As New XmlSerializer(GetType(ApplicationInfo))
        sx.Serialize(mem, Me)
        mem.Position = 0
        ' GetBuffer hands back the stream's own array rather than a copy.
        Return mem.GetBuffer
    End Function

    Public Shared Function GetFromBytes(ByVal bytes As Byte()) As ApplicationInfo
        Dim mem As New MemoryStream(bytes)
        Dim sx As New XmlSerializer(GetType(ApplicationInfo))
        ' Malformed or non-matching XML gives Nothing instead of an exception.
        Try
            mem.Position = 0
            Return CType(sx.Deserialize(mem), ApplicationInfo)
        Catch e As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function GetFromString(ByVal s As String) As ApplicationInfo
        Dim mystr As New StringReader(s)
        Try
            Dim mysx As New XmlSerializer(GetType(ApplicationInfo))
            Return CType(mysx.Deserialize(mystr), ApplicationInfo)
        Catch e As Exception
            Return Nothing
        Finally
            mystr.Close()
            mystr.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' The copy shares no references with the original; only the members XmlSerializer writes are
    ''' carried over.
    ''' </summary>
    Public Function Clone() As ApplicationInfo
        Dim mem As New MemoryStream
        Dim sx As New XmlSerializer(GetType(ApplicationInfo))
        sx.Serialize(mem, Me)
        mem.Position = 0
        Return CType(sx.Deserialize(mem), ApplicationInfo)
    End Function

    ''' <summary>
    ''' Shadows hides the base Restore, so callers get an ApplicationInfo without giving a type
    ''' argument.
    ''' </summary>
    Public Shared Shadows Function Restore(ByVal file As String) As ApplicationInfo
        Return UserSettingsBase.Restore(Of ApplicationInfo)(file)
    End Function

    Public Shared Shadows Function Restore() As ApplicationInfo
        Return UserSettingsBase.Restore(Of ApplicationInfo)()
    End Function
End Class
End Namespace
