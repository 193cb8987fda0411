Imports System.Data.SQLite
Imports System.IO
Imports EVLETIX

''' <summary>
''' A trend opens a log database made as the log importer writes it (Channels with _Min/_Max
''' channels, DataTable0 keyed by TimeStamp text) and draws its pens from the rows.
''' </summary>
Public Class TrendTests
    Implements IDisposable

    ' One hour of rows every 10 s, T1 = row number; the channels say 60 s, so a bucket averages six rows.
    Private Shared ReadOnly T0 As New DateTime(2024, 5, 1, 10, 0, 0)
    Private ReadOnly mFile As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".sqlite")
    Private ReadOnly mForm As New Form
    Private ReadOnly mTrend As New TrendControl

    Public Sub New()
        Using db As New SQLiteConnection("Data Source=" & mFile)
            db.Open()
            Dim exec = Sub(sql As String, args As Object())
                           Using cmd As New SQLiteCommand(sql, db)
                               For i = 0 To args.Length - 1
                                   cmd.Parameters.AddWithValue("@p" & i, args(i))
                               Next
                               cmd.ExecuteNonQuery()
                           End Using
                       End Sub
            exec("CREATE TABLE [Channels] ([Name] STRING (64) NOT NULL, [Description] STRING (255), [IsDigital] BIT, [UdM] STRING (32),[BeginningScale] FLOAT,[EndScale] FLOAT,[SamplingTime] INT)", {})
            For Each c In {"T1", "P1", "T1_Min", "T1_Max", "P1_Min", "P1_Max", "D1"}
                exec("INSERT INTO [Channels] VALUES (@p0, '', @p1, '', 0, 100, 60)", {c, c = "D1"})
            Next
            exec("CREATE TABLE [DataTable0] ([TimeStamp] DateTime NOT NULL, ""T1"" FLOAT,""P1"" FLOAT,""T1_Min"" FLOAT,""T1_Max"" FLOAT,""P1_Min"" FLOAT,""P1_Max"" FLOAT,""D1"" FLOAT, CONSTRAINT [chiave] PRIMARY KEY ([TimeStamp]))", {})
            For i = 0 To 360
                exec("INSERT INTO [DataTable0] VALUES (@p0, @p1, 50, @p1, @p1, 50, 50, @p2)", {T0.AddSeconds(10 * i).ToString("yyyy-MM-dd HH:mm:ss"), i, i Mod 2})
            Next
        End Using
        modMain.Logger = New Landador.WelroFen.Log("test", Nothing)
        mForm.Controls.Add(mTrend)
        mForm.Show()
        Application.DoEvents()
        mTrend.File = mFile
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        mForm.Dispose()
        SQLiteConnection.ClearAllPools()
        File.Delete(mFile)
    End Sub

    Private ReadOnly Property Penna As ctlPenna
        Get
            Return CType(mTrend.pnlPenne.Controls(0), ctlPenna)
        End Get
    End Property

    <Fact>
    Public Sub OpeningListsTheAnalogChannelsAndTheDateRange()
        Dim canali = Penna.cmbPenna.Items.Cast(Of ChannelTable).Select(Function(c) c.Name)
        Assert.Equal({"P1", "P1_Max", "P1_Min", "T1", "T1_Max", "T1_Min"}, canali)
        Assert.Equal(T0, mTrend.MinDate)
        Assert.Equal(T0.AddHours(1), mTrend.MaxDate)
    End Sub

    <Fact>
    Public Sub TrendPlotsTheAverageOfEachBucket()
        Penna.SetCanale("T1")
        Dim serie = mTrend.Chart.ChartGroups(0).ChartData.SeriesList(0)
        ' The row at the start stands alone; bucket k (60 s) averages rows 6k-5 .. 6k.
        Dim attesi = {0.0}.Concat(Enumerable.Range(1, 60).Select(Function(k) 6.0 * k - 2.5))
        Assert.Equal(attesi, CType(serie.Y.CopyDataOut(GetType(Double)), Double()))
        Assert.Equal(T0.AddMinutes(30), CType(serie.X.CopyDataOut(GetType(Date)), Date())(30))
    End Sub
End Class
