Imports System.Data.SQLite
Imports System.Drawing.Printing
Imports C1.C1Report

Namespace Finestre
    ''' <summary>
    ''' The alarms tab: every row of the database's [Alarm] table (time, channel, event) in time
    ''' order, and the alarms page of the report.
    ''' </summary>
    Public Class AlarmControl
        Inherits UserControl

        Friend ReadOnly grd As New C1.Win.C1FlexGrid.C1FlexGrid With {.Dock = DockStyle.Fill, .AllowEditing = False, .AutoGenerateColumns = False,
            .SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Row, .ExtendLastCol = True, .ColumnInfo = "3,0,1,Columns:TimeStamp:150|Channel:200|Event:120"}
        Private mFile As String

        Public Sub New()
            Controls.Add(grd)
        End Sub

        ''' <summary>Time of the first and of the last alarm listed.</summary>
        Public Property DataStart As DateTime
        Public Property DataEnd As DateTime
        Public Property SetReport As ReportSettings
        Public Property Setting As AlarmsSettings

        Public Property File As String
            Get
                Return mFile
            End Get
            Set(ByVal value As String)
                mFile = value
                Dim dt As DataTable = allarmi(DateTime.MinValue, DateTime.MaxValue)
                grd.DataSource = dt
                If dt.Rows.Count > 0 Then
                    DataStart = CDate(dt.Rows(0)(0))
                    DataEnd = CDate(dt.Rows(dt.Rows.Count - 1)(0))
                End If
            End Set
        End Property

        Private Function allarmi(ByVal da As DateTime, ByVal a As DateTime) As DataTable
            If String.IsNullOrEmpty(mFile) OrElse Not IO.File.Exists(mFile) Then Return New DataTable
            Using conn As New SQLiteConnection(GetConnectionString(mFile))
                Return GetAlarms(conn, da, a)
            End Using
        End Function

        ''' <summary>
        ''' Prints the alarms of the report's dates on the report's printer: company name, column
        ''' heads, one line an alarm, page number, time and file at the foot. Returns the error, or
        ''' an empty string.
        ''' </summary>
        Public Function StampaReport() As String
            If PrinterSettings.InstalledPrinters.Count = 0 Then Return TestiLoc.ErroreStampante
            Dim dt As DataTable = allarmi(SetReport.DataIniziale, SetReport.DataFinale)
            Using r As New C1Report
                r.ReportName = "Alarms"
                r.Sections(SectionTypeEnum.Header).Fields.Add("FldNomeAzienda", SetReport.NomeAzienda & vbLf & "Alarms", 0, 0, 9072, 900).Font.Size = 14
                For Each c As DataColumn In dt.Columns
                    Dim f As Field = r.Sections(SectionTypeEnum.PageHeader).Fields.Add("Lbl" & c.ColumnName, c.ColumnName, 3024 * c.Ordinal, 100, 3000, 300)
                    f.BorderStyle = BorderStyleEnum.Solid
                    f.BackColor = Color.Yellow
                    r.Sections(SectionTypeEnum.Detail).Fields.Add("Fld" & c.ColumnName, c.ColumnName, 3024 * c.Ordinal, 0, 3000, 300).Calculated = True
                Next
                With r.Sections(SectionTypeEnum.PageFooter).Fields
                    .Add("FldNumeroPagina", "Page", 9072, 20, 300, 300).Calculated = True
                    .Add("FldOra", "Now", 0, 20, 2000, 300).Calculated = True
                    .Add("FldFile", IO.Path.GetFileName(mFile), 2000, 20, 6000, 300)
                End With
                r.Document.PrinterSettings = SetReport.SettingsStampante
                r.DataSource.Recordset = dt
                r.Document.Print()
            End Using
            Return String.Empty
        End Function
    End Class
End Namespace
