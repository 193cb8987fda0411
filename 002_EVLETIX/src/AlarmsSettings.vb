''' <summary>Settings of the alarms tab in a layout file (its content comes with the alarms tab).</summary>
Public Class AlarmsSettings
End Class
