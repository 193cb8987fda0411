Imports System.Threading
Imports Landador.Background

''' <summary>
''' Each test builds its own Counter, so the runs, events and outcomes of one test never reach
''' another.
''' </summary>
Public Class BackgroundTests
    ''' <summary>Counts to four on its own thread, reporting each step; fails on request.</summary>
    Private Class Counter
        Inherits AsyncOperation
        ''' <summary>
        ''' Counts only the runs that reach the end of the loop. A cancelled or failed run leaves it
        ''' unchanged, which the tests read as proof that the work stopped early.
        ''' </summary>
        Public Runs As Integer
        Public FailWith As Exception
        Public Outcome As String, Failure As Exception
        ''' <summary>Set by the Completed, Cancelled or Failed event, which follow the end of the waits.</summary>
        Public Ended As New ManualResetEventSlim

        Public Sub New()
            ' Each end event records its kind in Outcome and sets Ended, so a test can wait on
            ' Ended and then check which of the three ended the run.
            AddHandler Completed, Sub(s, e) Finish("completed")
            AddHandler Cancelled, Sub(s, e) Finish("cancelled")
            AddHandler Failed, Sub(s, e)
                                   Failure = e.Exception
                                   Finish("failed")
                               End Sub
        End Sub

        Private Sub Finish(ByVal how As String)
            Outcome = how
            Ended.Set()
        End Sub

        Public Sub Run()
            ' Ended is cleared before the start, so a wait after a second run cannot be satisfied
            ' by the signal left over from the previous run.
            Ended.Reset()
            Start()
        End Sub

        Protected Overrides Sub DoWork()
            ' The pause before any check gives a cancel issued right after Start time to arrive
            ' before the loop, and CancelRightAfterStartIsKept relies on this. A set FailWith is
            ' thrown only after the pause.
            Thread.Sleep(100)
            If FailWith IsNot Nothing Then Throw FailWith
            For i = 1 To 4
                If CancelRequested Then
                    AcknowledgeCancel()
                    Return
                End If
                ' Step i reports i * 25, so the four steps report 25, 50, 75 and 100.
                OnPercent(i * 25)
                OnProgress("step " & i)
                Thread.Sleep(20)
            Next
            Runs += 1
        End Sub
    End Class

    <Fact>
    Public Sub RunsAndReportsEachTime()
        Dim op As New Counter
        Dim percents As New List(Of Integer), events As New List(Of String)
        AddHandler op.Percent, Sub(s, e) percents.Add(e.Percent)
        AddHandler op.Progress, Sub(s, e) events.Add(e.Message)
        AddHandler op.Started, Sub(s, e) events.Add("started")
        op.Run()
        ' A second Run while the first is still working is refused with AlreadyRunningException.
        Assert.Throws(Of AlreadyRunningException)(Sub() op.Run())
        Assert.True(op.WaitUntilDone())
        Assert.True(op.Ended.Wait(5000))
        Assert.Equal("completed", op.Outcome)
        Assert.Equal({25, 50, 75, 100}, percents)
        Assert.Equal({"started", "step 1", "step 2", "step 3", "step 4"}, events)
        op.Run()
        Assert.True(op.Ended.Wait(5000))
        Assert.Equal(2, op.Runs)
        Assert.False(op.IsRunning)
    End Sub

    <Fact>
    Public Sub CancelAndFailureEndTheRun()
        Dim op As New Counter
        Dim started As New ManualResetEventSlim
        AddHandler op.Started, Sub(s, e) started.Set()
        op.Run()
        ' Waiting for Started makes the cancel land while the work is under way.
        Assert.True(started.Wait(5000))
        Assert.True(op.CancelAndWait())
        Assert.True(op.Ended.Wait(5000))
        Assert.Equal("cancelled", op.Outcome)
        Assert.Equal(0, op.Runs)
        op.FailWith = New IOException("disk gone")
        op.Run()
        ' The test expects WaitUntilDone to return False for a run that ended by an exception.
        Assert.False(op.WaitUntilDone())
        Assert.True(op.Ended.Wait(5000))
        Assert.Equal("failed", op.Outcome)
        Assert.Same(op.FailWith, op.Failure)
    End Sub

    <Fact>
    Public Sub CancelRightAfterStartIsKept()
        Dim op As New Counter
        ' Each cancel comes before the run's thread has begun its work.
        For i = 1 To 5
            op.Run()
            Assert.True(op.CancelAndWait())
            Assert.True(op.Ended.Wait(5000))
            Assert.Equal("cancelled", op.Outcome)
        Next
        Assert.Equal(0, op.Runs)
    End Sub

    <Fact>
    Public Sub StatusWindowClosedBeforeItOpensStillCloses()
        Dim status As New Stato
        ' The work ends and closes the window before Show has created it.
        Dim work As New Thread(Sub() status.Close())
        work.Start()
        work.Join()
        ' Show runs on a background thread, so if it never returns it cannot keep the test process
        ' alive.
        Dim shown As New Thread(Sub() status.Show("Attendere")) With {.IsBackground = True}
        shown.Start()
        Dim closed As Boolean = shown.Join(5000)
        ' A window left open is closed here, so that a failure does not hold up the other tests.
        If Not closed Then status.Close()
        Assert.True(closed)
    End Sub
End Class
