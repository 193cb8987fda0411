' Holds one user's preferences: recent data and configuration file lists, interface language, main
' window placement, error grid column widths, timed auto-update, export options and chart colours.
' Settings builds on UserSettingsBase and exposes each value through a plain property, with only
' AutoUpdateSeconds adding any logic. The window placement is kept in a separate
' ImpostazioniFinestra object.
Imports Landador.Res
Imports Landador.Configurazione
Imports System.Drawing
Imports System.Windows.Forms

Public Class Settings
    Inherits UserSettingsBase

    ''' <summary>
    ''' Not created here, so it stays Nothing until a list is assigned through FileRecenti; the same
    ''' holds for mFileConfigRecenti.
    ''' </summary>
    Private mFileRecenti As List(Of String)
    Private mFileConfigRecenti As List(Of String)
    Private mLanguage As Languages = Languages.Italiano
    Private mSettingsFinestra As ImpostazioniFinestra
    ''' <summary>
    ''' Created with the object and never replaced, so every reader sees the same list instance.
    ''' </summary>
    Private mErrorColumnsWidths As New List(Of Integer)

    Private mAutoUpdate As Boolean
    Private mAutoUpdateSeconds As Integer = 60
    ''' <summary>
    ''' Lower bound for the auto-update interval, applied when the value is read.
    ''' </summary>
    Private Const AutoUpdateMin As Integer = 30

    Private mExportSamplingBefore As Integer = 5
    Private mExportSamplingAfter As Integer = 0
    Private mExportMedia As Boolean
    Private mExportTutti As Boolean

    ''' <summary>
    ''' Colours are stored as ARGB integers; turn them back into colours with Color.FromArgb.
    ''' </summary>
    Private mChartBackColor As Integer = Color.White.ToArgb
    Private mChartForeColor As Integer = SystemColors.ControlDarkDark.ToArgb

    Public Property ExportTutti() As Boolean
        Get
            Return mExportTutti
        End Get
        Set(ByVal value As Boolean)
            mExportTutti = value

        End Set
    End Property

    Public Property ExportMedia() As Boolean
        Get
            Return mExportMedia
        End Get
        Set(ByVal value As Boolean)
            mExportMedia = value
        End Set
    End Property

    Public Property ExportSamplingAfter() As Integer
        Get
            Return mExportSamplingAfter
        End Get
        Set(ByVal value As Integer)
            mExportSamplingAfter = value
        End Set
    End Property

    Public Property ExportSamplingBefore() As Integer
        Get
            Return mExportSamplingBefore
        End Get
        Set(ByVal value As Integer)
            mExportSamplingBefore = value
        End Set
    End Property

    Public Property FileRecenti() As List(Of String)
        Get
            Return mFileRecenti
        End Get
        Set(ByVal value As List(Of String))
            mFileRecenti = value
        End Set
    End Property

    Public Property FileConfigRecenti() As List(Of String)
        Get
            Return mFileConfigRecenti
        End Get
        Set(ByVal value As List(Of String))
            mFileConfigRecenti = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the XML serializer from writing or reading this value, so a deserialized
    ''' object keeps the Italiano default.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> Public Property Language() As Languages
        Get
            Return mLanguage
        End Get
        Set(ByVal value As Languages)
            mLanguage = value
        End Set
    End Property

    Public Property SettingsFinestra() As ImpostazioniFinestra
        Get
            Return mSettingsFinestra
        End Get
        Set(ByVal value As ImpostazioniFinestra)
            mSettingsFinestra = value
        End Set
    End Property

    ''' <summary>
    ''' No setter, so callers change widths by editing the returned list in place.
    ''' </summary>
    Public ReadOnly Property ErrorColumnsWidths() As List(Of Integer)
        Get
            Return mErrorColumnsWidths
        End Get
    End Property

    Public Property AutoUpdate() As Boolean
        Get
            Return mAutoUpdate
        End Get
        Set(ByVal value As Boolean)
            mAutoUpdate = value
        End Set
    End Property

    Public Property AutoUpdateSeconds() As Integer
        Get
            ' The bound is applied lazily. If 10 was stored, the first read writes 30 back into
            ' the field and returns 30.
            If mAutoUpdateSeconds < AutoUpdateMin Then
                mAutoUpdateSeconds = AutoUpdateMin
            End If
            Return mAutoUpdateSeconds
        End Get
        Set(ByVal value As Integer)
            ' Any value is accepted here, including zero or negatives; the lower bound only takes
            ' effect on the next read.
            mAutoUpdateSeconds = value

        End Set
    End Property

    Public Property ChartBackColor() As Integer
        Get
            Return mChartBackColor
        End Get
        Set(ByVal value As Integer)
            mChartBackColor = value
        End Set
    End Property

    Public Property ChartForeColor() As Integer
        Get
            Return mChartForeColor
        End Get
        Set(ByVal value As Integer)
            mChartForeColor = value
        End Set
    End Property
End Class

''' <summary>
''' Public fields hold the window's position, size and state.
''' </summary>
Public Class ImpostazioniFinestra
    Public Left As Integer
    Public Top As Integer
    Public Width As Integer
    Public Height As Integer
    Public WindowState As FormWindowState
End Class
