' Resolves date and time format strings from the configuration. DateTimeFormats looks up the entry
' whose ID equals Index and splits its Desc into date and time parts, recomputing them on every
' Index change. UtilityConfig exposes one shared Configuration, created and loaded on the first
' read of Config and reused afterwards.
Option Explicit On

Imports System.ComponentModel
Imports Landador.Utility.Risorse
Imports Landador.Extensions

Namespace Utility
''' <summary>
''' Formato data ora
''' </summary>
''' <remarks></remarks>
Public Class DateTimeFormats

    ''' <summary>
    ''' Defaults to 1, so the constructor reads the entry with ID 1 from Config.
    ''' </summary>
    Private mIndex As Integer = 1
    Private mDateTimeFormat As String
    Private mDateFormat As String
    Private mTimeFormat As String

    Sub New()
        setDTformat()
    End Sub

    Public Property Index As Integer
        Get
            Return mIndex
        End Get
        Set(value As Integer)
            mIndex = value
            setDTformat()
        End Set
    End Property

    Public ReadOnly Property DateTime As String
        Get
            Return mDateTimeFormat
        End Get
    End Property

    Public ReadOnly Property DateTimeMs As String
        Get
            Return mDateTimeFormat & ".fff"
        End Get
    End Property

    Public ReadOnly Property [Date] As String
        Get
            Return mDateFormat
        End Get
    End Property

    Public ReadOnly Property Time As String
        Get
            Return mTimeFormat
        End Get
    End Property

    Public ReadOnly Property TimeMs As String
        Get
            Return mTimeFormat & ".fff"
        End Get
    End Property

    Public ReadOnly Property TimeHM As String
        Get
            Return mTimeFormat.Replace(":ss", String.Empty)

        End Get
    End Property

    Private Sub setDTformat()
        ' Desc must contain a space separating the date and time parts. For example, "dd/MM/yyyy
        ' HH:mm:ss" gives Date "dd/MM/yyyy", Time "HH:mm:ss", TimeMs "HH:mm:ss.fff" and TimeHM
        ' "HH:mm".
        mDateTimeFormat = UtilityConfig.Config.DateTimeFormats.FindByID(mIndex).Desc
        Dim aFormat = mDateTimeFormat.SplitEx(" ", True)
        mDateFormat = aFormat(0)
        mTimeFormat = aFormat(1)
    End Sub
End Class
End Namespace

''' <summary>
''' Classe di gestione file di configurazione
''' </summary>
''' <remarks></remarks>
Public Module UtilityConfig

    Private mConfig As Utility.Risorse.Configuration
    ''' <summary>
    ''' File di configurazione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Config As Utility.Risorse.Configuration
        Get
            ' Load runs only on this first access; later reads return the same instance.
            If mConfig Is Nothing Then
                mConfig = New Utility.Risorse.Configuration
                mConfig.Load()
            End If
            Return mConfig
        End Get
    End Property
End Module
