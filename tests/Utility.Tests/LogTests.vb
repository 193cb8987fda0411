Imports Landador.WelroFen

Public Class LogTests
    <Fact>
    Public Sub WritesTheKindsItsFileOptionsLetThrough()
        ' The GUID folder in this path is not created by the test, only named.
        Dim file As String = Path.Combine(Path.GetTempPath(), "utiltest-" & Guid.NewGuid.ToString("N"), "app.log")
        Dim sent As New List(Of String)
        Dim log As New Log("Test", file)
        ' With Trace off for the file, the trace line stays out of the file, yet all three writes
        ' still reach SendLogDelegate, giving a count of 3.
        log.OpzioniLogFile.Trace = False
        log.SendLogDelegate = Sub(s, t) sent.Add(s)
        log.WriteError("port closed", True)
        log.WriteTrace("frame 01-02", True)
        log.WriteInfo("two" & vbCrLf & "lines")
        ' The file is read only after Flush.
        log.Flush()

        Dim text As String = IO.File.ReadAllText(file)
        Assert.Contains("port closed", text)
        Assert.Contains(Log.TipoLogToString(TipoLog.Errore), text)
        Assert.DoesNotContain("frame 01-02", text)
        Assert.Contains("lines", text)
        Assert.Equal(3, sent.Count)
    End Sub

    <Fact>
    Public Sub DeleteLogFileOnLoadEmptiesTheOldFile()
        Dim file As String = Path.GetTempFileName()
        IO.File.WriteAllText(file, "old entry")
        Dim log As New Log("Test", file)
        ' Assigning settings with DeleteLogFileOnLoad set is enough to empty the file; no entry is
        ' written first.
        log.Impostazioni = New ImpostazioniLog With {.DeleteLogFileOnLoad = True}
        Assert.DoesNotContain("old entry", IO.File.ReadAllText(file))
    End Sub

    <Fact>
    Public Sub LogControlShowsEntriesNewestFirst()
        Dim ctl As New LoggerControl
        ' Nothing is passed for the file, so entries go only to the control.
        Dim log As New Log("Test", Nothing, ctl)
        ctl.Log = log
        ' With OrderInverted the newest entry, "second", sits at index 0, its text in sub-item 2.
        log.OrderInverted = True
        log.WriteInfo("first")
        log.WriteError("second")
        Dim lv = CType(ctl.Control, Windows.Forms.ListView)
        Assert.Equal(2, lv.Items.Count)
        Assert.Equal("second", lv.Items(0).SubItems(2).Text)
        Assert.Contains("first", log.LogControlText)
    End Sub
End Class
