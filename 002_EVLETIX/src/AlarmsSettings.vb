''' <summary>Settings of the alarms tab in a layout file.</summary>
Public Class AlarmsSettings
End Class
