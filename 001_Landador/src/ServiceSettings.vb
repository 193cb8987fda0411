Imports System.IO

Public Class ServiceSettings
    Inherits Landador.Configurazione.UserSettingsBase


    Private mStartChannelOnStart As Boolean = True
    Public Property StartChannelOnStart As Boolean
        Get
            Return mStartChannelOnStart
        End Get
        Set(value As Boolean)
            mStartChannelOnStart = value
        End Set
    End Property

    ''' <summary>
    ''' Permette di avviare automaticamente il service senza dover avviare il client
    ''' </summary>
    ''' <remarks></remarks>
    Private mStartAppOnStart As Boolean = True
    Public Property StartAppOnStart As Boolean
        Get
            Return mStartAppOnStart
        End Get
        Set(value As Boolean)
            mStartAppOnStart = value
        End Set
    End Property

    ''' <summary>
    ''' Impostazioni per la regitrazione dell'utilizzo del server
    ''' Rileveranno ie registrazioni dell'utilizzo del server, ma saranno a fronte delle
    ''' registrazioni dell'utilizzo del client
    ''' </summary>
    ''' <remarks></remarks>
    Private mSettingsServiceLog As Landador.WelroFen.ImpostazioniLog
    Public Property SettingsServiceLog() As Landador.WelroFen.ImpostazioniLog
        Get
            Return mSettingsServiceLog
        End Get
        Set(ByVal Value As Landador.WelroFen.ImpostazioniLog)
            mSettingsServiceLog = Value
        End Set
    End Property

    Private mProjectFile As String = String.Empty
    Public Property ProjectFile As String
        Get
            Return mProjectFile
        End Get
        Set(value As String)
            mProjectFile = value
        End Set
    End Property

    Private mExitWithNoClient As Boolean = False
    Public Property ExitWithNoClient As Boolean
        Get
            Return mExitWithNoClient
        End Get
        Set(value As Boolean)
            mExitWithNoClient = value
        End Set
    End Property

    Private mLanguage As Languages = Languages.English
    Public Property Language As Languages
        Get
            Return mLanguage
        End Get
        Set(value As Languages)
            mLanguage = value
        End Set
    End Property

    Public Sub New()
        Call MyBase.New()
    End Sub

    Public Sub New(file As String)
        MyBase.New(file)
    End Sub

    ''' <summary>
    ''' Istanzia un'oggetto di tipo Settings a partire da un file xml
    ''' </summary>
    ''' <param name="file">Nome del file xml da cui istanziare l'oggetto Settings</param>
    ''' <returns>Oggetto Settings istanziato</returns>
    ''' <exception cref=" System.Xml.XmlException">Errore nel file xml</exception>
    Public Shared Shadows Function Restore(ByVal file As String) As ServiceSettings
        Return Landador.Configurazione.UserSettingsBase.Restore(Of ServiceSettings)(file)
    End Function

    ''' <summary>
    ''' Istanzia un'oggetto di tipo Settings dalle impostazioni salvate nel file xml specificato come configurazione utente
    ''' </summary>
    ''' <returns>Oggetto Settings istanziato</returns>
    ''' <exception cref=" System.Xml.XmlException">Errore nel file xml</exception>
    Public Shared Shadows Function Restore() As ServiceSettings
        Return Landador.Configurazione.UserSettingsBase.Restore(Of ServiceSettings)()
    End Function

    Public Shared Shadows Function RestoreOrEmpty(file As String) As ServiceSettings
        If System.IO.File.Exists(file) Then
            Try
                Return Restore(file)
            Catch ex As Exception
                Return New ServiceSettings(file)
            End Try
        Else
            Return New ServiceSettings(file)
        End If
    End Function

End Class
