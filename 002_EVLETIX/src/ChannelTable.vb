''' <summary>One channel of a log database, as the [Channels] table lists it, and its data table.</summary>
Public Class ChannelTable
    Public Property Name As String
    Public Property Description As String
    Public Property IsDigital As Boolean
    Public Property UdM As String
    Public Property BeginningScale As Double
    Public Property EndScale As Double
    Public Property SamplingTime As Integer
    Public Property Table As String
End Class
