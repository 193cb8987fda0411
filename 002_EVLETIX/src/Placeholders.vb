' Screens of the layouts, export, notes, alarms, options and printing jobs, written only as far
' as their callers need to compile; their content comes with those jobs.
Imports System.Data.SQLite
Imports System.Drawing.Printing

Namespace Finestre
    Public Class AlarmControl
        Inherits UserControl
        Public Property DataStart As DateTime
        Public Property DataEnd As DateTime
        Public Property File As String
        Public Property SetReport As ReportSettings
        Public Property Setting As AlarmsSettings

        Public Function StampaReport() As String
            Return String.Empty
        End Function
    End Class
End Namespace

Public Class frmEsporta
    Inherits Form
    Public Sub New(ByVal trend As TrendControl)
    End Sub
End Class

Public Class frmEsportaDate
    Inherits Form
    Public ReadOnly Property SelezionaDate As Boolean
    Public ReadOnly Property DataIniziale As DateTime
    Public ReadOnly Property DataFinale As DateTime

    Public Sub New(ByVal dataMinima As DateTime, ByVal dataMassima As DateTime)
        DataIniziale = dataMinima
        DataFinale = dataMassima
    End Sub
End Class

Public Class frmNote
    Inherits Form
    Public Sub New(ByVal conn As SQLiteConnection, Optional ByVal nota As dsDR.NotesRow = Nothing)
    End Sub
End Class

Public Class frmOpzioni
    Inherits Form
End Class

Public Class frmStampante
    Inherits Form
    Public ReadOnly Property Settings As PrinterSettings

    Public Sub New(ByVal stampante As PrinterSettings)
        Settings = stampante
    End Sub
End Class
