Imports System.Data.SQLite
Imports System.Globalization

''' <summary>
''' Access to the log databases that the log importer writes: tables DataTable0.. with a
''' [TimeStamp] column (text "yyyy-MM-dd HH:mm:ss") and one column per channel, [Channels] and
''' [Notes]. A connection that is still closed is opened on first use.
''' </summary>
Public Module Funzioni
    Private Const FormatoData As String = "yyyy-MM-dd HH:mm:ss"

    Public Function GetConnectionString(ByVal file As String) As String
        Return New SQLiteConnectionStringBuilder With {.DataSource = file}.ConnectionString
    End Function

    ''' <summary>The date as an SQL literal in the form the importer writes, e.g. '2024-05-01 10:00:00'.</summary>
    Public Function DbStrDate(ByVal d As DateTime) As String
        Return "'" & d.ToString(FormatoData, CultureInfo.InvariantCulture) & "'"
    End Function

    Private Function comando(ByVal conn As SQLiteConnection, ByVal sql As String, ParamArray valori() As Object) As SQLiteCommand
        If conn.State = ConnectionState.Closed Then conn.Open()
        Dim cmd As New SQLiteCommand(sql, conn)
        For i As Integer = 0 To valori.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, valori(i))
        Next
        Return cmd
    End Function

    Private Function nome(ByVal s As String) As String
        Return "[" & s.Replace("]", "]]") & "]"
    End Function

    Public Function GetTables(ByVal conn As SQLiteConnection) As List(Of String)
        Dim ret As New List(Of String)
        Using r = comando(conn, "SELECT name FROM sqlite_master WHERE type = 'table'").ExecuteReader
            While r.Read
                ret.Add(r.GetString(0))
            End While
        End Using
        Return ret
    End Function

    Public Sub EseguiComando(ByVal conn As SQLiteConnection, ByVal sql As String)
        comando(conn, sql).ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' TimeStamp and the given channel columns of the rows from dataStart to dataEnd (both
    ''' included, to the second), in time order.
    ''' </summary>
    Public Function QueryChannels(ByVal conn As SQLiteConnection, ByVal table As String, ByVal dataStart As DateTime, ByVal dataEnd As DateTime, ByVal canali As List(Of String)) As DataTable
        Dim colonne As String = String.Concat(canali.Select(Function(c) ", " & nome(c)))
        Dim sql As String = "SELECT [TimeStamp]" & colonne & " FROM " & nome(table) & " WHERE [TimeStamp] BETWEEN @p0 AND @p1 ORDER BY [TimeStamp]"
        Dim dt As New DataTable
        Using r = comando(conn, sql, dataStart.ToString(FormatoData, CultureInfo.InvariantCulture), dataEnd.ToString(FormatoData, CultureInfo.InvariantCulture)).ExecuteReader
            dt.Load(r)
        End Using
        Return dt
    End Function

    ''' <summary>The first TimeStamp of the table; New DateTime when the table has no rows.</summary>
    Public Function GetFirstDate(ByVal conn As SQLiteConnection, ByVal table As String) As DateTime
        Return primaData(conn, table, "ASC", New DateTime)
    End Function

    ''' <summary>The last TimeStamp of the table; DateTime.MaxValue when the table has no rows.</summary>
    Public Function GetLastDate(ByVal conn As SQLiteConnection, ByVal table As String) As DateTime
        Return primaData(conn, table, "DESC", DateTime.MaxValue)
    End Function

    Private Function primaData(ByVal conn As SQLiteConnection, ByVal table As String, ByVal ordine As String, ByVal nessuna As DateTime) As DateTime
        Dim v As Object = comando(conn, "SELECT [TimeStamp] FROM " & nome(table) & " ORDER BY [TimeStamp] " & ordine & " LIMIT 1").ExecuteScalar
        Return If(v Is Nothing OrElse v Is DBNull.Value, nessuna, CDate(v))
    End Function

    Public Sub GetNotes(ByVal conn As SQLiteConnection, ByVal notes As dsDR.NotesDataTable)
        notes.Clear()
        Using r = comando(conn, "SELECT [ID], [TimeStamp], [Code], [Description] FROM [Notes] ORDER BY [TimeStamp]").ExecuteReader
            notes.Load(r)
        End Using
        notes.AcceptChanges()
    End Sub

    Public Sub DeleteNota(ByVal conn As SQLiteConnection, ByVal id As Long)
        comando(conn, "DELETE FROM [Notes] WHERE [ID] = @p0", id).ExecuteNonQuery()
    End Sub

    ''' <summary>Writes note id, or adds a new note when id is Nothing.</summary>
    Public Sub SalvaNota(ByVal conn As SQLiteConnection, ByVal id As Long?, ByVal timeStamp As DateTime, ByVal code As String, ByVal description As String)
        Dim ts As String = timeStamp.ToString(FormatoData, CultureInfo.InvariantCulture)
        If id.HasValue Then
            comando(conn, "UPDATE [Notes] SET [TimeStamp] = @p0, [Code] = @p1, [Description] = @p2 WHERE [ID] = @p3", ts, code, description, id.Value).ExecuteNonQuery()
        Else
            comando(conn, "INSERT INTO [Notes] ([TimeStamp], [Code], [Description]) VALUES (@p0, @p1, @p2)", ts, code, description).ExecuteNonQuery()
        End If
    End Sub

    ''' <summary>TimeStamp, Channel and Event of the [Alarm] rows from dataStart to dataEnd, in time order; no rows when the file has no [Alarm] table.</summary>
    Public Function GetAlarms(ByVal conn As SQLiteConnection, ByVal dataStart As DateTime, ByVal dataEnd As DateTime) As DataTable
        Dim dt As New DataTable
        If GetTables(conn).Contains("Alarm") Then
            Using r = comando(conn, "SELECT [TimeStamp], [Channel], [Event] FROM [Alarm] WHERE [TimeStamp] BETWEEN @p0 AND @p1 ORDER BY [TimeStamp]",
                              dataStart.ToString(FormatoData, CultureInfo.InvariantCulture), dataEnd.ToString(FormatoData, CultureInfo.InvariantCulture)).ExecuteReader
                dt.Load(r)
            End Using
        End If
        Return dt
    End Function

    ''' <summary>Sets the value, kept within the picker's limits.</summary>
    Public Sub SetDateTimePikerValue(ByVal dtp As DateTimePicker, ByVal value As DateTime)
        If value < dtp.MinDate Then value = dtp.MinDate
        If value > dtp.MaxDate Then value = dtp.MaxDate
        dtp.Value = value
    End Sub

    ''' <summary>Sets both limits whatever the old ones were (the picker refuses a minimum above its maximum).</summary>
    Public Sub SetDateTimePikerMinMax(ByVal dtp As DateTimePicker, ByVal min As DateTime, ByVal max As DateTime)
        dtp.MinDate = DateTimePicker.MinimumDateTime
        dtp.MaxDate = max
        dtp.MinDate = min
    End Sub
End Module
