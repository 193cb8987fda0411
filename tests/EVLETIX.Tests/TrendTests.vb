Imports System.Data.SQLite
Imports System.IO
Imports EVLETIX

''' <summary>
''' A trend opens a log database made as the log importer writes it (Channels with _Min/_Max
''' channels, DataTable0 keyed by TimeStamp text, two alarms) and draws its pens from the rows; the
''' jobs of the main window (layouts, export, notes, report) run on the same database.
''' </summary>
Public Class TrendTests
    Implements IDisposable

    ' One hour of rows every 10 s, T1 = row number; the channels say 60 s, so a bucket averages six rows.
    Private Shared ReadOnly T0 As New DateTime(2024, 5, 1, 10, 0, 0)
    ''' <summary>
    ''' Each test gets its own database under a random name in the temp folder; xUnit builds a new
    ''' instance of the class per test, and Dispose deletes the file afterwards.
    ''' </summary>
    Private ReadOnly mFile As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".sqlite")
    Private ReadOnly mForm As New Form
    Private ReadOnly mTrend As New TrendControl

    ''' <summary>
    ''' Builds the whole log database before any control sees it. Logger is assigned next. Only then
    ''' is the form shown and File set, with DoEvents after each step so that queued load and paint
    ''' messages have run before a test starts.
    ''' </summary>
    Public Sub New()
        Using db As New SQLiteConnection("Data Source=" & mFile)
            db.Open()
            ' Arguments bind by position as @p0, @p1 and so on, so their order must match the
            ' placeholders; statements without parameters pass an empty array.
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
                ' The Boolean c = "D1" fills IsDigital, so D1 is the only digital channel; every
                ' channel has scale 0..100 and a 60 s sampling time.
                exec("INSERT INTO [Channels] VALUES (@p0, '', @p1, '', 0, 100, 60)", {c, c = "D1"})
            Next
            exec("CREATE TABLE [DataTable0] ([TimeStamp] DateTime NOT NULL, ""T1"" FLOAT,""P1"" FLOAT,""T1_Min"" FLOAT,""T1_Max"" FLOAT,""P1_Min"" FLOAT,""P1_Max"" FLOAT,""D1"" FLOAT, CONSTRAINT [chiave] PRIMARY KEY ([TimeStamp]))", {})
            exec("CREATE TABLE [Alarm] ([TimeStamp] DateTime Not NULL, [Channel] String (64) Not NULL, [Event] String (16), CONSTRAINT [chiave] PRIMARY KEY([TimeStamp], [Channel]))", {})
            exec("INSERT INTO [Alarm] VALUES ('2024-05-01 10:05:00', 'T1', 'HIGH'), ('2024-05-01 10:20:00', 'T1', 'OK')", {})
            For i = 0 To 360
                ' Row i is at T0 + 10·i s, from i = 0 (10:00:00) to 360 (11:00:00). @p1 is used
                ' four times, so T1, T1_Min and T1_Max all equal i, while the P1 columns stay 50
                ' and D1 alternates 0/1. The text format matches the literal timestamps used by
                ' the alarm rows and the later UPDATE.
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
        ' Pooled connections would keep the file open, so the pools are cleared before
        ' File.Delete.
        SQLiteConnection.ClearAllPools()
        File.Delete(mFile)
    End Sub

    Private ReadOnly Property Penna As ctlPenna
        Get
            ' The tests expect a loaded trend to start with one pen, the first control of
            ' pnlPenne.
            Return CType(mTrend.pnlPenne.Controls(0), ctlPenna)
        End Get
    End Property

    <Fact>
    Public Sub OpeningListsTheAnalogChannelsAndTheDateRange()
        Dim canali = Penna.cmbPenna.Items.Cast(Of ChannelTable).Select(Function(c) c.Name)
        ' The list is sorted by name and leaves out D1, the digital channel. MaxDate is row 360,
        ' exactly one hour after T0.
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
        ' Worked example: bucket 1 averages rows 1..6, so (1+2+3+4+5+6)/6 = 3.5 = 6·1 − 2.5. That
        ' gives 61 values in all.
        Assert.Equal(attesi, CType(serie.Y.CopyDataOut(GetType(Double)), Double()))
        ' Bucket 30 averages rows 175..180, which end at 10:30, so each point's time is the end of
        ' its bucket.
        Assert.Equal(T0.AddMinutes(30), CType(serie.X.CopyDataOut(GetType(Date)), Date())(30))
    End Sub

    <Fact>
    Public Sub HistogramBarsLineUpWithTheirHoursWhenTheFirstRowIsAtTheStart()
        Penna.SetCanale("T1")
        mTrend.rbIstogramma.Checked = True
        ' One day of hourly bars from 10:00, the first row's time: the rows fill the hour to 11:00, whose bar is their max.
        Dim serie = mTrend.Chart.ChartGroups(0).ChartData.SeriesList(0)
        Assert.Equal({T0.AddHours(1)}, CType(serie.X.CopyDataOut(GetType(Date)), Date()))
        ' One bar at 11:00, holding the largest T1 of the hour, row 360.
        Assert.Equal({360.0}, CType(serie.Y.CopyDataOut(GetType(Double)), Double()))
    End Sub

    <Fact>
    Public Sub HistogramBarOfOnlyNullRowsIsAHole()
        Using db As New SQLiteConnection("Data Source=" & mFile), cmd As New SQLiteCommand("UPDATE [DataTable0] SET [T1] = NULL", db)
            db.Open()
            cmd.ExecuteNonQuery()
        End Using
        Penna.SetCanale("T1")
        mTrend.rbIstogramma.Checked = True
        Dim serie = mTrend.Chart.ChartGroups(0).ChartData.SeriesList(0)
        ' With every T1 null, the last bar must carry the chart's Hole value, not a number.
        Assert.Equal(mTrend.Chart.ChartGroups(0).ChartData.Hole, CType(serie.Y.CopyDataOut(GetType(Double)), Double()).Last)
    End Sub

    <Fact>
    Public Sub MaxMinOfAConstantChannelPutsItsPenAtZero()
        Penna.SetCanale("P1")
        mTrend.cmbNormalizzazione.SelectedIndex = 1
        Dim serie = mTrend.Chart.ChartGroups(0).ChartData.SeriesList(0)
        ' P1 is 50 in every row, so its maximum equals its minimum. Under this normalization every
        ' plotted value must then be 0.
        Assert.All(CType(serie.Y.CopyDataOut(GetType(Double)), Double()), Sub(v) Assert.Equal(0.0, v))
    End Sub

    <Fact>
    Public Sub AChannelChosenAfterARangeChangeWithoutAutoUpdateGetsTheTimesOfItsValues()
        mTrend.chkAggiornamentoAuto.Checked = False
        ' dtpDateStart is not public, so it is reached through reflection. Auto-update is off, so
        ' moving the start to 10:30 redraws nothing until a channel is chosen. The test checks
        ' that the new pen's times and values have the same length and begin at 10:30.
        CType(GetType(TrendControl).GetProperty("dtpDateStart", Privato).GetValue(mTrend), DateTimePicker).Value = T0.AddMinutes(30)
        Penna.SetCanale("T1")
        Dim serie = mTrend.Chart.ChartGroups(0).ChartData.SeriesList(0)
        Dim tempi = CType(serie.X.CopyDataOut(GetType(Date)), Date())
        Assert.Equal(CType(serie.Y.CopyDataOut(GetType(Double)), Double()).Length, tempi.Length)
        Assert.Equal(T0.AddMinutes(30), tempi(0))
    End Sub

    ''' <summary>The chart as the mouse reaches it, at a point on the screen.</summary>
    Private Sub Mouse(ByVal evento As String, ByVal tasto As MouseButtons, ByVal schermo As Drawing.Point)
        ' The real cursor is moved too, so code that reads the screen position sees the same point
        ' as the event's client coordinates.
        Cursor.Position = schermo
        Dim p = mTrend.Chart.PointToClient(schermo)
        ' The protected OnMouseDown, OnMouseMove and OnMouseUp handlers are called through
        ' reflection with one click and no wheel delta.
        GetType(Control).GetMethod("On" & evento, Privato).Invoke(mTrend.Chart, {New MouseEventArgs(tasto, 1, p.X, p.Y, 0)})
    End Sub

    <Fact>
    Public Sub DragZoomsToTheDraggedTimesAndRightClickUndoesIt()
        Penna.SetCanale("T1")
        ' The form is given a fixed size and the trend fills it, so Refresh lays out a plot area
        ' of known width before its bounds are read.
        mForm.SetBounds(0, 0, 1000, 900)
        mTrend.Dock = DockStyle.Fill
        mTrend.Chart.Refresh()
        Dim plot = mTrend.Chart.ChartArea.PlotArea
        Dim inizio = mTrend.Chart.PointToScreen(New Drawing.Point(plot.Left + 100, plot.Top + 10))
        ' As tall as the chart is far from the screen's top: measured against client coordinates, no drag at all.
        Dim fine = inizio + New Drawing.Size(120, mTrend.Chart.PointToScreen(Drawing.Point.Empty).Y)
        Mouse("MouseDown", MouseButtons.Left, inizio)
        Mouse("MouseMove", MouseButtons.Left, fine)
        Mouse("MouseUp", MouseButtons.Left, fine)
        ' The hour shown spans the plot's width; each end within a pixel's time of where it was dragged.
        Dim pixel = 3600 / plot.Width
        ' The drag runs from 100 to 220 pixels past the plot's left edge. With a 900-pixel plot,
        ' for example, a pixel is 4 s, so the start must fall between 396 and 404 s after T0.
        Assert.InRange((mTrend.DateStart - T0).TotalSeconds, 99 * pixel, 101 * pixel)
        Assert.InRange((mTrend.DateEnd - T0).TotalSeconds, 219 * pixel, 221 * pixel)
        Mouse("MouseDown", MouseButtons.Right, inizio)
        ' A right button press restores the full hour from 10:00 to 11:00.
        Assert.Equal({T0, T0.AddHours(1)}, {mTrend.DateStart, mTrend.DateEnd})
    End Sub

    ''' <summary>Runs act on the next modal window of type T as soon as it shows.</summary>
    Private Shared Sub Rispondi(Of T As Form)(ByVal act As Action(Of T))
        ' A WinForms timer ticks on the UI thread, so it keeps firing while a modal loop runs. It
        ' disposes itself before act, which therefore runs once. It must be started before the
        ' call that opens the dialog, because ShowDialog blocks.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                ' LastOrDefault picks the most recently opened modal form of type
                                ' T that is visible.
                                Dim f = Application.OpenForms.OfType(Of T).LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
                                If f Is Nothing Then Exit Sub
                                tm.Dispose()
                                act(f)
                            End Sub
        tm.Start()
    End Sub

    Private Const Privato = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    Private Function NuovoMain() As Finestre.frmMain
        ' A fresh Settings object is used for each main window. The recent-files list is then set
        ' and its first item clicked, which opens the test database the way a user would.
        modMain.Setting = New Settings
        Dim frm As New Finestre.frmMain
        frm.Show()
        frm.FileRecenti = New List(Of String) From {mFile}
        frm.msFileRecenti.DropDownItems(0).PerformClick()
        Application.DoEvents()
        Return frm
    End Function

    <Fact>
    Public Sub SavedLayoutReopensThePensOfEachTab()
        Dim layout = Path.ChangeExtension(mFile, ".ini")
        Using frm = NuovoMain()
            ' Adds a second pen; pens are read in their order in pnlPenne.
            frm.TC.btnAddPen.PerformClick()
            Dim penne = frm.TC.pnlPenne.Controls.Cast(Of ctlPenna).ToList
            penne(0).SetCanale("T1")
            penne(1).SetCanale("P1_Max")
            penne(1).txtScale.Text = "50"
            frm.msModificaAggiungiTrendViewer.PerformClick()
            Application.DoEvents()
            ' The added tab's page is the one shown.
            Assert.Equal({False, True}, {frm.TabControl.TabPages(0).Visible, frm.TabControl.TabPages(1).Visible})
            CType(frm.TabControl.TabPages(1).Controls(0), TrendControl).pnlPenne.Controls.Cast(Of ctlPenna).First.SetCanale("T1_Min")
            ' The save behind its file dialog (private).
            GetType(Finestre.frmMain).GetMethod("salvaImpostazioni", Privato).Invoke(frm, {layout})
        End Using
        Using frm = NuovoMain()
            ' The alarm tab is selected before loading, so the assertions show that the layout
            ' brings back the trend tab that was shown when it was saved.
            frm.TabControl.SelectedTab = frm.tpAlarm
            frm.FileConfigRecenti = New List(Of String) From {layout}
            frm.msFileConfigurazioniRecenti.DropDownItems(0).PerformClick()
            Assert.Equal({True, False}, {frm.TabControl.TabPages(1).Visible, frm.tpAlarm.Visible})
            Dim penne = frm.TC.pnlPenne.Controls.Cast(Of ctlPenna).ToList
            Assert.Equal({"T1", "P1_Max"}, penne.Select(Function(p) p.Canale))
            Assert.Equal("50", penne(1).txtScale.Text)
            Assert.Equal("T1_Min", CType(frm.TabControl.TabPages(1).Controls(0), TrendControl).PenneSelezionate.Single)
        End Using
        ' The layout file sits beside the database, so it is deleted separately.
        File.Delete(layout)
    End Sub

    ''' <summary>
    ''' Exports the average of every channel over the minute before 10:30 with the Export... dialog
    ''' and returns the CSV file written.
    ''' </summary>
    Private Function Esporta2MediaTutti() As String
        modMain.Setting = New Settings
        Using f As New frmEsporta(mTrend)
            f.dtpMomento.Value = T0.AddMinutes(30)
            f.nudPrima.Value = 1
            f.nudDopo.Value = 0
            f.chkMedia.Checked = True
            f.chkTutti.Checked = True
            f.Show()
            ' Closes the next modal window that appears during the export, so the button click
            ' below does not block.
            Rispondi(Of Form)(Sub(m) m.Close())
            f.btnEsporta.PerformClick()
        End Using
        ' The file name is built from the database's name plus the suffix "_2_1.csv" in the same
        ' folder.
        Return Path.Combine(Path.GetDirectoryName(mFile), Path.GetFileNameWithoutExtension(mFile) & "_2_1.csv")
    End Function

    <Fact>
    Public Sub Export2OfAllChannelsAveragesTheRowsBeforeTheMoment()
        Dim csv = Esporta2MediaTutti()
        ' Rows strictly between 10:29:00 and 10:30:00 are 175 to 179; T1 and its min and max are the row number, P1 is 50.
        Assert.Equal({"TimeStamp;P1;P1_Max;P1_Min;T1;T1_Max;T1_Min", T0.AddSeconds(1790).ToString & ";50;50;50;177;177;177"}, File.ReadAllLines(csv))
        File.Delete(csv)
    End Sub

    <Fact>
    Public Sub Export2AverageLeavesOutNullValues()
        Using db As New SQLiteConnection("Data Source=" & mFile), cmd As New SQLiteCommand("UPDATE [DataTable0] SET [T1] = NULL WHERE [TimeStamp] = '2024-05-01 10:29:30'", db)
            db.Open()
            cmd.ExecuteNonQuery()
        End Using
        Dim csv = Esporta2MediaTutti()
        ' T1 is null in row 177: its average is that of rows 175, 176, 178 and 179.
        Assert.Equal({"TimeStamp;P1;P1_Max;P1_Min;T1;T1_Max;T1_Min", T0.AddSeconds(1790).ToString & ";50;50;50;177;177;177"}, File.ReadAllLines(csv))
        File.Delete(csv)
    End Sub

    <Fact>
    Public Sub NoteAddedIsKeptAndDeleted()
        Using frm As New Form, note As New ctlNote
            frm.Controls.Add(note)
            frm.Show()
            note.File = mFile
            ' frmNote opens modally on btnAdd, so the answer must be queued before the click.
            Rispondi(Of frmNote)(Sub(n)
                                     n.txtCodice.Text = "V12"
                                     n.txtDescrizione.Text = "Valve replaced"
                                     n.btnOK.PerformClick()
                                 End Sub)
            note.btnAdd.PerformClick()
        End Using
        Using frm As New Form, note As New ctlNote
            frm.Controls.Add(note)
            frm.Show()
            note.File = mFile
            ' A new control reading the same file shows the note, so it was stored in the
            ' database. Row 0 is the header; columns 2 and 3 hold the code and the description.
            Assert.Equal({"V12", "Valve replaced"}, {note.grd.GetData(1, 2), note.grd.GetData(1, 3)})
            note.grd.Select(1, 1)
            note.btnDelete.PerformClick()
            ' Only the header row is left.
            Assert.Equal(1, note.grd.Rows.Count)
        End Using
        Using db As New SQLiteConnection("Data Source=" & mFile)
            db.Open()
            ' SQLite returns COUNT(*) as Int64, hence 0L.
            Assert.Equal(0L, New SQLiteCommand("SELECT COUNT(*) FROM [Notes]", db).ExecuteScalar())
        End Using
    End Sub

    <Fact>
    Public Sub NotesOfTheOldFileGoWhenTheNewFileIsMissing()
        Using frm As New Form, note As New ctlNote
            frm.Controls.Add(note)
            frm.Show()
            note.File = mFile
            Using db As New SQLiteConnection("Data Source=" & mFile), cmd As New SQLiteCommand("INSERT INTO [Notes] ([TimeStamp], [Description], [Code]) VALUES (@p0, @p1, @p2)", db)
                db.Open()
                cmd.Parameters.AddWithValue("@p0", T0)
                cmd.Parameters.AddWithValue("@p1", "Valve replaced")
                cmd.Parameters.AddWithValue("@p2", "V12")
                cmd.ExecuteNonQuery()
            End Using
            ' Setting the same file again reloads it and picks up the note inserted outside the
            ' control: the header plus one row.
            note.File = mFile
            Assert.Equal(2, note.grd.Rows.Count)
            ' This file does not exist, so the grid falls back to the header alone and adding
            ' notes is disabled.
            note.File = Path.ChangeExtension(mFile, ".old.sqlite")
            Assert.Equal(1, note.grd.Rows.Count)
            Assert.False(note.btnAdd.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ReportPrintsChartTableAndAlarmsOnThePdfPrinter()
        ' The test needs at least one installed printer, and it looks for new PDFs in the PDF
        ' folder of the user profile.
        Assert.NotEmpty(Drawing.Printing.PrinterSettings.InstalledPrinters)
        Dim cartella = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' Files that are already there are recorded, so only PDFs made by this print are counted.
        Dim prima = If(Directory.Exists(cartella), Directory.GetFiles(cartella, "*.pdf"), {})
        Using frm = NuovoMain()
            frm.msStampaReportStampa.PerformClick()
        End Using
        Dim nuovi = {}
        ' Files appear only after the print jobs finish outside the test, so the folder is polled
        ' for up to 120 × 0.5 s = 60 s.
        For i = 1 To 120
            Threading.Thread.Sleep(500)
            If Directory.Exists(cartella) Then nuovi = Directory.GetFiles(cartella, "*.pdf").Except(prima).ToArray
            If nuovi.Length >= 3 Then Exit For
        Next
        ' One file each for the chart page, the table pages and the alarms page (other jobs of the machine may add more).
        Assert.True(nuovi.Length >= 3)
    End Sub
End Class
