''' <summary>What a trend tab shows, as a layout file keeps it.</summary>
Public Class TrendSettings
    Public Property Name As String
    Public Property AggiornamentoAutomatico As Boolean
    Public Property OrientamentoOrizzontale As Boolean
    Public Property LineaContinua As Boolean
    Public Property Normalizzazione As Integer
    Public Property ValoriAnalogici As Boolean
    Public Property Pens As New List(Of PenSettings)
End Class

''' <summary>One pen of a trend: channel, colour (ARGB), shown, and the centred normalisation's scale and offset.</summary>
Public Class PenSettings
    Public Property CanaleSelezionato As String
    Public Property Colore As Integer
    Public Property Visibile As Boolean
    Public Property Scala As String
    Public Property Offset As String
End Class
