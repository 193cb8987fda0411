' Holds three values describing a stored configuration: a revision number, an application name and
' an application version. The parameterless constructor leaves both strings empty and the revision
' at zero, so the instance can be filled through the setters. ToString renders the three values as
' labelled lines.
Namespace Configurazione
Public Class ConfigurationInfo
  Public Sub New()
  End Sub

  Public Sub New(ByVal rev As Integer, ByVal appName As String, ByVal appVersion As String)
    mConfigRevision = rev
    mApplicationName = appName
    mApplicationVersion = appVersion
  End Sub

  Private mApplicationName As String = String.Empty
  Private mApplicationVersion As String = String.Empty
  Private mConfigRevision As Integer

  Public Property ConfigRevision() As Integer
    Get
      Return mConfigRevision
    End Get
    Set(ByVal Value As Integer)
      mConfigRevision = Value
    End Set
  End Property

  Public Property ApplicationVersion() As String
    Get
      Return mApplicationVersion
    End Get
    Set(ByVal Value As String)
      mApplicationVersion = Value
    End Set
  End Property

  Public Property ApplicationName() As String
    Get
      Return mApplicationName
    End Get
    Set(ByVal Value As String)
      mApplicationName = Value
    End Set
  End Property

  Public Overrides Function ToString() As String
    ' Lines are joined with CRLF. For example, revision 2 gives a last line of "Configuration
    ' Revision: 2", and the empty defaults leave the first two labels with nothing after them.
    Return "Application Name: " & mApplicationName & vbCrLf & _
            "Application Version: " & mApplicationVersion & vbCrLf & _
            "Configuration Revision: " & mConfigRevision.ToString
  End Function

End Class

End Namespace
