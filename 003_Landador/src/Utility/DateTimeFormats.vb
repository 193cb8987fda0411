' Holds the date, time and combined format strings for the configured format entry selected by
' Index, and recomputes all of them whenever Index is set.
Imports Landador.Extensions

Namespace Utility
Public Class DateTimeFormats

    Public Sub New()
        Me.setDTformat()
    End Sub
    ''' <summary>
    ''' Defaults to entry 1; the initializer runs before the constructor calls setDTformat.
    ''' </summary>
    Private mIndex As Integer = 1
    Public Property Index As Integer
        Get
            Return mIndex
        End Get
        Set(value As Integer)
            mIndex = value
            Me.setDTformat()
        End Set
    End Property
    Private mDateTimeFormat As String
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


    Private mDateFormat As String
    Public ReadOnly Property [Date] As String
        Get
            Return mDateFormat
        End Get
    End Property

    Private mTimeFormat As String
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
        mDateTimeFormat = UtilityConfig.Config.DateTimeFormats.FindByID(mIndex).Desc

        ' The entry's Desc must hold a date part and a time part separated by a space, or indexing
        ' element 1 fails. For example, "dd/MM/yyyy HH:mm:ss" gives Date "dd/MM/yyyy", Time
        ' "HH:mm:ss", TimeHM "HH:mm" and TimeMs "HH:mm:ss.fff".
        Dim tdtf() As String = mDateTimeFormat.SplitEx(" ", True)

        mDateFormat = tdtf(0)
        mTimeFormat = tdtf(1)
    End Sub

End Class
End Namespace
