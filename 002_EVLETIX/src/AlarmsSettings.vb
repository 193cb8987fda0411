''' <summary>Settings of the alarms tab in a layout file: the widths of the list's columns.</summary>
Public Class AlarmsSettings
    Public Property ColumnsWidths As New List(Of Integer)
End Class
