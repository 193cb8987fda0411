Imports Landador.Controlli

Namespace Background

''' <summary>
''' One-shot timer. A single background thread waits on mBackEventWatcher, and each Start arms one
''' interval. Elapsed is raised at most once per Start, after which Enabled is false again.
''' </summary>
Public Class Timer
  Implements IDisposable

  ''' <summary>
  ''' Created unsignalled, so the thread blocks until Start, Stop or Dispose signals it.
  ''' AutoResetEvent lets one wake-up through per Set.
  ''' </summary>
  Private mBackEventWatcher As New Threading.AutoResetEvent(False)
  Private mBackThread As Threading.Thread
  Private mStopWatcher As Boolean
  Private mInterval As Integer
  Private mTarget As System.ComponentModel.ISynchronizeInvoke

  Private mEnabled As Boolean
  Private mTimeStart As Date
  Private mTimeoutTicks As Long

  Public Event Elapsed As EventHandler

  Public Sub New(ByVal interval As Integer, ByVal target As System.ComponentModel.ISynchronizeInvoke)
    mTarget = target
    ' Values of zero or less are ignored. If no valid interval is ever given, mInterval stays 0
    ' and Start fires almost at once.
    If interval > 0 Then mInterval = interval
    mStopWatcher = False

    ' inizializza le proprietà del thread unico
    mBackThread = New Threading.Thread(AddressOf readWatcher)
    With mBackThread
      .CurrentUICulture = Threading.Thread.CurrentThread.CurrentUICulture
      ' As a background thread, it does not keep the process alive if Dispose is never called.
      .IsBackground = True
      .Priority = Threading.ThreadPriority.Highest
    End With

    ' avvia il thread unico
    mBackThread.Start()
  End Sub

  Public ReadOnly Property Enabled() As Boolean
    Get
      Return mEnabled
    End Get
  End Property

  Public Property Interval() As Integer
    Get
      Return mInterval
    End Get
    Set(ByVal value As Integer)
      If value > 0 Then mInterval = value
    End Set
  End Property

  Protected Property Target() As System.ComponentModel.ISynchronizeInvoke
    Get
      Return mTarget
    End Get
    Set(ByVal value As System.ComponentModel.ISynchronizeInvoke)
      mTarget = value
    End Set
  End Property

  'Questo metodo DEVE essere chiamato dal thread unico
  Protected Sub OnElapsed()
    Dim args As EventArgs = EventArgs.Empty
    'Non c'è oggetto di sincronizzazione impostato, si richiama 
    ' il delegato nello stesso thread del timer
    If mTarget Is Nothing Then
      RaiseEvent Elapsed(Me, args)
    Else
      ' Invoke blocks the timer thread until the handler has returned on the target's thread.
      ' ElapsedEvent is the delegate behind the Elapsed event.
      mTarget.Invoke(ElapsedEvent, New Object() {Me, args})
    End If
  End Sub

  Public Sub Start()
    ' Calling Start while already enabled does not restart the interval.
    If Not mEnabled Then
      mEnabled = True
      mBackEventWatcher.Set()
    End If
  End Sub

  Public Sub [Stop]()
    mEnabled = False
    ' Wakes the thread so a waiting loop sees mEnabled False. If the event stays set, the next
    ' WaitOne returns at once and goes back to waiting.
    mBackEventWatcher.Set()
  End Sub

  'Inizializza le variabili d'ambiente per la gestione del timeout 
  Private Sub initTimeout(ByVal milliseconds As Integer)
    mTimeStart = Now()
    ' Example: 500 ms times 10,000 ticks per millisecond gives 5,000,000 ticks. The product is
    ' computed as Long.
    mTimeoutTicks = milliseconds * TimeSpan.TicksPerMillisecond
  End Sub

  'Verifica se il tempo di timeout è trascorso
  Private Function timeoutIsOver() As Boolean
    Return (Now().Ticks >= (mTimeoutTicks + mTimeStart.Ticks))
  End Function

  'suddetto metodo verrà riservato all' unico thread dell'oggetto Timer
  Private Sub readWatcher()
    Dim tmpDate As Date
    Do
      'Mette in attesa il thread unico
      mBackEventWatcher.WaitOne()

      'Verifica se fermare o meno il thread unico
      If mStopWatcher Then Exit Do

      'Se il gestore è disabilitato si torna in attesa
      If Not mEnabled Then Continue Do

      'Inizializza le variabili d'ambiente
      initTimeout(mInterval)

      'Le seguenti istruzioni costituiscono il corpo centrale di un TimeSpinWait
      'In pratica è una attesa di un intervallo di tempo con il non utilizzo della CPU
      'per lasciare libere le risorse per le altre elaborazioni previste
      While Not timeoutIsOver()

        'Verifica se fermare o meno il thread unico
        If mStopWatcher Then Exit Sub

        'Verifica se il gestore è disabilitato
        'In questo caso si esce dal ciclo di attesa del timeout
        If Not mEnabled Then Exit While

        'Acquisizione ora nella mia variabile
        tmpDate = Now()

        'Impegna la CPU per 10 Cicli
        Threading.Thread.SpinWait(10)
      End While

      'Prima del fire event è necessario verificare se gestore  
      'è abilitato
      If mEnabled Then
        'Avvia l'evento di Elapsed
        tmpDate = Now()
        ' Cleared before raising the event, so an Elapsed handler can call Start to re-arm. The
        ' Set is picked up once the handler returns.
        mEnabled = False
        OnElapsed()
      End If
    Loop
  End Sub

  ' IDisposable
  Private disposedValue As Boolean
  ''' <summary>
  ''' Only sets the flags and wakes the thread; it does not wait for the thread to finish. The
  ''' thread leaves at its next check of mStopWatcher.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        mEnabled = False
        mStopWatcher = True
        mBackEventWatcher.Set()
      End If
    End If
    Me.disposedValue = True
  End Sub

#Region " Metodi generati da Visual Basic per implementare IDisposable "
  ' Questo codice è aggiunto da Visual Basic per implementare in modo corretto 
  ' il modello Disposable.
  Public Sub Dispose() Implements IDisposable.Dispose
    ' Non modificare questo codice. Inserire il codice di pulitura in 
    ' Dispose(ByVal disposing As Boolean).
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub
#End Region

End Class


End Namespace
