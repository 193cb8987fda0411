' Holds logging settings as plain properties over private fields: three flags and two OpzioniLog
' option sets, with no validation or side effects in any accessor.
Namespace WelroFen
Public Class ImpostazioniLog
    Private mAutoscroll As Boolean
    Private mDeleteLogFileOnLoad As Boolean
    Private mOrdineLVInvertito As Boolean
    ''' <summary>
    ''' Both option sets are created along with the instance, so a new ImpostazioniLog already holds
    ''' values here before any setter runs.
    ''' </summary>
    Private mOpzioniLogFile As New OpzioniLog
    Private mOpzioniLogLV As New OpzioniLog

    ''' <summary>
    ''' The flag is only stored here; any deletion on load happens in code that reads it.
    ''' </summary>
    Public Property DeleteLogFileOnLoad As Boolean
        Get
            Return mDeleteLogFileOnLoad
        End Get
        Set(ByVal value As Boolean)
            mDeleteLogFileOnLoad = value
        End Set
    End Property

    Public Property Autoscroll As Boolean
        Get
            Return mAutoscroll
        End Get
        Set(ByVal value As Boolean)
            mAutoscroll = value
        End Set
    End Property

    Public Property OrdineLVInvertito As Boolean
        Get
            Return mOrdineLVInvertito
        End Get
        Set(ByVal value As Boolean)
            mOrdineLVInvertito = value
        End Set
    End Property

    Public Property OpzioniLogFile As OpzioniLog
        Get
            Return mOpzioniLogFile
        End Get
        Set(ByVal value As OpzioniLog)
            mOpzioniLogFile = value
        End Set
    End Property

    Public Property OpzioniLogLV As OpzioniLog
        Get
            Return mOpzioniLogLV
        End Get
        Set(ByVal value As OpzioniLog)
            mOpzioniLogLV = value
        End Set
    End Property
End Class
End Namespace
