Imports System.Threading
Imports System.ComponentModel

Namespace Background

''' <summary>
''' Base for work run on its own thread. A derived class implements DoWork and polls
''' CancelRequested. Each run ends with exactly one of the completed, cancel-acknowledged or failed
''' flags set, and IsDone becomes true as soon as any of them is set.
''' </summary>
Public MustInherit Class AsyncOperation
#Region " Members "
	Private mCancelledFlag As Boolean
    Private mCompleteFlag As Boolean
    Private mCancelAcknowledgedFlag As Boolean
    Private mFailedFlag As Boolean

    'Utilizzata per il simple locking
    Private mIsRunning As Boolean
    Private mTarget As ISynchronizeInvoke
    Private mBackThread As Thread

    'Eventi per notifiche delle operazioni
    Public Event Completed As EventHandler
    Public Event Started As EventHandler
    Public Event Cancelled As EventHandler
    Public Event Failed As ThreadExceptionEventHandler

    'Eventi per comunicare all'interfaccia
    Public Event Log As MsgEventHandler
    Public Event [Error] As MsgEventHandler
    Public Event Percent As PercentEventHandler
    Public Event Progress As MsgEventHandler
#End Region

    Protected MustOverride Sub DoWork()

#Region " Constructors "
    ''' <summary>
    ''' With a target, every event is queued to the target's thread through BeginInvoke. Without
    ''' one, events are raised synchronously on the worker thread.
    ''' </summary>
    Public Sub New(ByVal target As ISynchronizeInvoke)
        mTarget = target
        mIsRunning = False
    End Sub
    Public Sub New()
        mIsRunning = False
    End Sub
#End Region

#Region " Methods & Functions "
    ''' <summary>
    ''' The check and the set share one lock, so two concurrent calls cannot both start a thread.
    ''' The second call throws AlreadyRunningException until the run ends.
    ''' </summary>
    Protected Sub [Start]()
        SyncLock Me
            If mIsRunning Then
                Throw New AlreadyRunningException
            End If
            mIsRunning = True
            ' The flags are reset here under the lock, so IsDone and a Cancel made right after
            ' Start already refer to the new run.
            mCancelledFlag = False
            mCompleteFlag = False
            mCancelAcknowledgedFlag = False
            mFailedFlag = False
        End SyncLock

        'Start the back thread
        mBackThread = New Thread(New ThreadStart(AddressOf internalStart))
        ' The worker takes the caller's UI culture, so localized resources it loads match the
        ' interface.
        mBackThread.CurrentUICulture = Thread.CurrentThread.CurrentUICulture
        mBackThread.Start()
    End Sub

    Protected Sub Abort()
        ' The thread is taken under the lock and aborted outside it, since Abort can wait for a
        ' worker that needs the lock to finish.
        Dim backThread As Thread = Nothing
        SyncLock Me
            If mIsRunning Then backThread = mBackThread
        End SyncLock
        If backThread IsNot Nothing Then backThread.Abort()
    End Sub

    Public Sub ResetCancel()
        SyncLock Me
            mCancelledFlag = False
        End SyncLock
    End Sub

    ''' <summary>
    ''' This only raises the flag. The run stops when DoWork reads CancelRequested and calls
    ''' AcknowledgeCancel, or when DoWork returns.
    ''' </summary>
    Public Overridable Sub Cancel()
        SyncLock Me
            mCancelledFlag = True
        End SyncLock
    End Sub

    Public Function [CancelAndWait]() As Boolean
        SyncLock Me
            mCancelledFlag = True
			' Wait releases the lock so the worker can set its final flag. The 200 ms timeout
			' rechecks IsDone even if a Pulse woke another waiter.
			While Not IsDone
				Monitor.Wait(Me, 200)
			End While
		End SyncLock
        ' True when the run ended by acknowledged cancel or by failure; False when DoWork
        ' completed anyway.
        Return Not Me.HasCompleted
    End Function

    Public Function WaitUntilDone() As Boolean
        SyncLock Me
            While Not Me.IsDone
				Monitor.Wait(Me, 100)
			End While
		End SyncLock
        ' True only for normal completion; cancelled or failed runs return False.
        Return Me.HasCompleted
    End Function
#End Region

#Region " Properties "
    Public ReadOnly Property IsDone() As Boolean
        Get
            SyncLock Me
                Return (mCompleteFlag OrElse mCancelAcknowledgedFlag OrElse mFailedFlag)
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property IsRunning() As Boolean
        Get
            SyncLock Me
                Return mIsRunning
            End SyncLock
        End Get
    End Property

    'ISynchronizeInvoke
    Protected Property Target() As ISynchronizeInvoke
        Get
            Return mTarget
        End Get
        Set(ByVal Value As ISynchronizeInvoke)
            ' Ignored once the run is done.
            If (Not IsDone) Then mTarget = Value
        End Set
    End Property

    'Used INTERNALLY when the BackgroundThread wants to Cancel and confirm the cancel.
    'HasCompleted queries from the foreground thread
    Protected ReadOnly Property [CancelRequested]() As Boolean
        Get
        SyncLock Me
            Return mCancelledFlag
        End SyncLock
        End Get
    End Property
    Protected ReadOnly Property HasCompleted() As Boolean
		Get
			SyncLock Me
				Return mCompleteFlag
			End SyncLock
		End Get
	End Property

	'Sets the mCancelConfirmed flag.
	'The HasCancelled flag can be queried from the foreground thread
	Protected Sub [AcknowledgeCancel]()
        SyncLock Me
            mCancelAcknowledgedFlag = True
            mIsRunning = False

			' monitor me' see the cancel since another 
			' thread could have already seen it unacknowledged
            Monitor.Pulse(Me)
			mBackThread = Nothing
		End SyncLock

        ' Raise the Cancelled event to notify of successful abort.
        OnCancelled()
    End Sub

    Private Sub internalStart()
        OnStarted()

        'Call the derived classes code for doing the work
		Try
            DoWork()
        Catch ex As Exception
            ' An exception from failOperation, including one thrown by a synchronous Failed
            ' handler, is swallowed so the worker thread still ends quietly.
            Try
                failOperation(ex)
            Catch
            End Try
        End Try

        SyncLock Me
            'Se non mi conclude lo faccio ora
            ' A run ended by cancel or failure has let go of mBackThread, so its thread cannot
            ' complete a next run that Start has already begun.
            If mBackThread Is Thread.CurrentThread AndAlso Not mCancelAcknowledgedFlag AndAlso Not mFailedFlag Then completeOperation()
        End SyncLock
    End Sub

    'Marks the operation as having completed
	Private Sub completeOperation()
        SyncLock Me
            mCompleteFlag = True
			mIsRunning = False

			' monitor me' see the cancel since another 
			' thread could have already seen it unacknowledged
            Monitor.Pulse(Me)
			mBackThread = Nothing
		End SyncLock

        'Raise the Completed event to notify of successful completion
        OnCompleted()
    End Sub

	Private Sub failOperation(ByVal e As Exception)
		SyncLock Me
			mFailedFlag = True
			mIsRunning = False

            'Monitor.Pulse() permits a thread to see
            'if another thread has acknowledged cancelling
			Monitor.Pulse(Me)
			mBackThread = Nothing
		End SyncLock

		'Raise the Failed event to notify of the exception
		OnFailed(e)
	End Sub
#End Region

#Region " Events "
    Protected Sub OnFailed(ByVal t As Exception)
        Dim args As ThreadExceptionEventArgs = New ThreadExceptionEventArgs(t)
        If (mTarget Is Nothing) Then
            RaiseEvent Failed(Me, args)
        ElseIf FailedEvent IsNot Nothing Then
            mTarget.BeginInvoke(FailedEvent, New Object() {Me, args})
        End If

    End Sub

    Protected Overridable Sub OnCompleted()
        If (mTarget Is Nothing) Then
            RaiseEvent Completed(Me, EventArgs.Empty)
        ElseIf CompletedEvent IsNot Nothing Then
            mTarget.BeginInvoke(CompletedEvent, New Object() {Me, EventArgs.Empty})
        End If
    End Sub

    Protected Sub OnStarted()
        If (mTarget Is Nothing) Then
            RaiseEvent Started(Me, EventArgs.Empty)
        ElseIf StartedEvent IsNot Nothing Then
            mTarget.BeginInvoke(StartedEvent, New Object() {Me, EventArgs.Empty})
        End If
    End Sub

    Protected Sub OnCancelled()
        If (mTarget Is Nothing) Then
            RaiseEvent Cancelled(Me, EventArgs.Empty)
        ElseIf CancelledEvent IsNot Nothing Then
            mTarget.BeginInvoke(CancelledEvent, New Object() {Me, EventArgs.Empty})
        End If
    End Sub

    Protected Sub OnLog(ByVal logTest As String)
        Dim args As New MsgEventArgs(logTest)
        If (mTarget Is Nothing) Then
            RaiseEvent Log(Me, args)
        ElseIf LogEvent IsNot Nothing Then
            mTarget.BeginInvoke(LogEvent, New Object() {Me, args})
        End If
    End Sub

    Protected Sub OnError(ByVal errorMsg As String)
        Dim args As New MsgEventArgs(errorMsg)
        If (mTarget Is Nothing) Then
            RaiseEvent [Error](Me, args)
        ElseIf ErrorEvent IsNot Nothing Then
            mTarget.BeginInvoke(ErrorEvent, New Object() {Me, args})
        End If
    End Sub

    Protected Sub OnPercent(ByVal perc As Int32)
        Dim args As New PercentEventArgs(perc)
        If (mTarget Is Nothing) Then
            RaiseEvent Percent(Me, args)
        ElseIf PercentEvent IsNot Nothing Then
            mTarget.BeginInvoke(PercentEvent, New Object() {Me, args})
        End If
    End Sub

    Protected Sub OnProgress(ByVal [text] As String)
        Dim args As New MsgEventArgs([text])
        If (mTarget Is Nothing) Then
            RaiseEvent [Progress](Me, args)
        ElseIf ProgressEvent IsNot Nothing Then
            mTarget.BeginInvoke(ProgressEvent, New Object() {Me, args})
        End If
    End Sub
#End Region

End Class
End Namespace
