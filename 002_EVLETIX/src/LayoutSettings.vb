Imports Landador.Configurazione

''' <summary>A layout file: the settings of every trend tab and of the alarms tab.</summary>
Public Class LayoutSettings
    Inherits UserSettingsBase

    Public Property TrendsSettings As New List(Of TrendSettings)
    Public Property AlarmsSettings As New AlarmsSettings

    Public Sub New()
    End Sub

    Public Sub New(ByVal file As String)
        MyBase.New(file)
    End Sub

    ''' <summary>The layout read from file, or an empty one for that file when it cannot be read.</summary>
    Public Shared Function RestoreOrEmpty(ByVal file As String) As LayoutSettings
        Try
            Return Restore(Of LayoutSettings)(file)
        Catch ex As UserSettingsException
            Return New LayoutSettings(file)
        End Try
    End Function
End Class
