Imports System.IO
Imports System.Xml.Serialization
Imports Landador.Configurazione
Imports Landador.Utility

Public Class Settings
    Inherits UserSettingsBase

    ''' <summary>
    ''' Impostazioni per la regitrazione dell'utilizzo dell'applicazione
    ''' </summary>
    ''' <remarks></remarks>
    Private mSettingsLog As Landador.WelroFen.ImpostazioniLog
    Public Property SettingsLog() As Landador.WelroFen.ImpostazioniLog
        Get
            Return mSettingsLog
        End Get
        Set(ByVal Value As Landador.WelroFen.ImpostazioniLog)
            mSettingsLog = Value
        End Set
    End Property

    ''' <summary>
    ''' Impostazioni sulla finestra principale del programma
    ''' - Posizione 
    ''' - Dimensione
    ''' - Dimensione Colonne Log
    ''' - Dimensione Colonne Variabili
    ''' - Posizione Splitter tra la Eventi e variabili
    ''' </summary>
    ''' <remarks></remarks>
    Private mSettingsFinestra As ImpostazioniFinestra
    Public Property SettingsFinestra() As ImpostazioniFinestra
        Get
            Return mSettingsFinestra
        End Get
        Set(ByVal Value As ImpostazioniFinestra)
            mSettingsFinestra = Value
        End Set
    End Property


    Private mFileRecenti As List(Of String) = New List(Of String)
    Public Property FileRecenti() As List(Of String)
        Get
            Return mFileRecenti
        End Get
        Set(ByVal Value As List(Of String))
            mFileRecenti = Value
        End Set
    End Property

    ''' <summary>
    ''' Proprietà che memorizza se applicazione è stata chiusa mentre era avviata
    ''' </summary>
    ''' <remarks>
    ''' La scrittura di questo parametro avviene chiudendo l'applicazione (applicazione.exit)
    ''' deve essere letto durante il caricamento dell'applicazione
    ''' </remarks>
    Private mAvviato As Boolean
    Public Property Avviato() As Boolean
        Get
            Return mAvviato
        End Get
        Set(ByVal Value As Boolean)
            mAvviato = Value
        End Set
    End Property

    Private mSimulation As Boolean
    Public Property Simulation() As Boolean
        Get
            Return mSimulation
        End Get
        Set(ByVal Value As Boolean)
            mSimulation = Value
        End Set
    End Property

    Private mCaricaUltimaConf As Boolean
    Public Property CaricaUltimaConf() As Boolean
        Get
            Return mCaricaUltimaConf
        End Get
        Set(ByVal Value As Boolean)
            mCaricaUltimaConf = Value
        End Set
    End Property

    Private mExitWithNoClient As Boolean
    Public Property ExitWithNoClient() As Boolean
        Get
            Return mExitWithNoClient
        End Get
        Set(ByVal Value As Boolean)
            mExitWithNoClient = Value
        End Set
    End Property

    Private mAvviaRidotto As Boolean
    Public Property AvviaRidotto() As Boolean
        Get
            Return mAvviaRidotto
        End Get
        Set(ByVal Value As Boolean)
            mAvviaRidotto = Value AndAlso CaricaUltimaConf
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

    Private mDateTimeFormat As New Landador.Utility.DateTimeFormats

    Public Property DateTimeFormat As Landador.Utility.DateTimeFormats
        Get
            Return mDateTimeFormat
        End Get
        Set(value As Landador.Utility.DateTimeFormats)
            mDateTimeFormat = value
        End Set
    End Property

    Public Sub New()
        Call MyBase.New()
    End Sub

    Public Sub New(ByVal file As String)
        MyBase.New(file)
    End Sub

    ''' <summary>
    ''' Istanzia un'oggetto di tipo Settings a partire da un file xml
    ''' </summary>
    ''' <param name="file">Nome del file xml da cui istanziare l'oggetto Settings</param>
    ''' <returns>Oggetto Settings istanziato</returns>
    ''' <exception cref=" System.Xml.XmlException">Errore nel file xml</exception>
    Public Shared Shadows Function Restore(ByVal file As String) As Settings
        Return UserSettingsBase.Restore(Of Settings)(file)
    End Function

    ''' <summary>
    ''' Istanzia un'oggetto di tipo Settings dalle impostazioni salvate nel file xml specificato come configurazione utente
    ''' </summary>
    ''' <returns>Oggetto Settings istanziato</returns>
    ''' <exception cref=" System.Xml.XmlException">Errore nel file xml</exception>
    Public Shared Shadows Function Restore() As Settings
        Return UserSettingsBase.Restore(Of Settings)()
    End Function

    ''' <summary>
    ''' Istanzia un'oggetto di tipo Settings a partire da un file xml
    ''' </summary>
    ''' <param name="file">Nome del file xml da cui istanziare l'oggetto Settings</param>
    ''' <returns>Oggetto Settings istanziato</returns>
    ''' <exception cref=" System.Xml.XmlException">Errore nel file xml, in questo caso ritorna un oggetto Settings vuoto</exception>
    Public Shared Shadows Function RestoreOrEmpty(ByVal file As String) As Settings
        If System.IO.File.Exists(file) Then
            Try
                Return UserSettingsBase.Restore(Of Settings)(file)
            Catch ex As Exception
                Return New Settings(file)
            End Try
        Else
            Return New Settings(file)
        End If
    End Function

End Class
