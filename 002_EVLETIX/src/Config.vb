Namespace Config
    ''' <summary>
    ''' Value and text lists of the trend viewer's combo boxes (column 0 value, column 1 text). Each
    ''' call gives a new table, so combo boxes of one form do not share their position.
    ''' </summary>
    Public NotInheritable Class Tabelle
        Private Shared Function tabella(ParamArray righe() As Object) As DataTable
            Dim dt As New DataTable
            dt.Columns.Add("Value", GetType(Integer))
            dt.Columns.Add("Text", GetType(String))
            For i As Integer = 0 To righe.Length - 1 Step 2
                dt.Rows.Add(righe(i), righe(i + 1))
            Next
            Return dt
        End Function

        ''' <summary>Histogram scales, in days.</summary>
        Public Shared ReadOnly Property Scale As DataTable
            Get
                Return tabella(1, "Day", 7, "Week", 30, "Month", 90, "Quarter", 365, "Year")
            End Get
        End Property

        ''' <summary>Histogram bar widths of each scale, in hours.</summary>
        Public Shared ReadOnly Property FrequenzeGiornaliere As DataTable
            Get
                Return tabella(1, "1 hour", 2, "2 hours", 4, "4 hours", 6, "6 hours", 12, "12 hours")
            End Get
        End Property

        Public Shared ReadOnly Property FrequenzeSettimanali As DataTable
            Get
                Return tabella(6, "6 hours", 12, "12 hours", 24, "1 day")
            End Get
        End Property

        Public Shared ReadOnly Property FrequenzeMensili As DataTable
            Get
                Return tabella(24, "1 day", 168, "1 week")
            End Get
        End Property

        Public Shared ReadOnly Property FrequenzeTrimestrali As DataTable
            Get
                Return tabella(24, "1 day", 168, "1 week")
            End Get
        End Property

        Public Shared ReadOnly Property FrequenzeAnnuali As DataTable
            Get
                Return tabella(168, "1 week", 720, "30 days")
            End Get
        End Property

        ''' <summary>Trend time spans in seconds; 5 is the free span, which keeps the other end where it is.</summary>
        Public Shared ReadOnly Property Intervalli As DataTable
            Get
                Return tabella(5, "Free", 60, "1 minute", 600, "10 minutes", 3600, "1 hour", 21600, "6 hours", 43200, "12 hours", 86400, "1 day")
            End Get
        End Property

        ''' <summary>Index 0 is none; 1 to 3 follow TipoNormalizzazione.</summary>
        Public Shared ReadOnly Property TipiNormalizzazione As DataTable
            Get
                Return tabella(0, "None", 1, "Max - min", 2, "Scale", 3, "Centred")
            End Get
        End Property
    End Class
End Namespace

Public Enum TipoNormalizzazione
    MaxMin = 1
    FondoScala = 2
    ZeroCentrale = 3
End Enum
