' Runs one polling link (UDP, TCP or serial) that serves a list of devices in turn, moving
' round-robin over the devices and, inside each device, over its commands. Connetti opens the
' link, and from then on the link's events drive the cycle: Connected starts polling, and
' DataReceived or a final TimeOut moves on to the next device. An Error event drops the link and
' schedules a reconnect after WatchTime seconds. mDispositivoCorrente, mComandiCorrenti,
' mByteComando and mRetry say which request is outstanding, and pending writes are sent before
' reads, which are paced by a per-command cycle countdown. The class also holds five internal tags
' for group commands and saves or loads its settings in an INI section.
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Landador.DriverIO
Imports Landador.Extensions
Imports Landador.Risorse
Imports Timer = System.Timers.Timer
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Landador.Configurazione
Imports System.Timers

Namespace Driver

Public Class Connessione
    Implements IParentObject

    ''' <summary>
    ''' Bounds for the port, the watch time, the delay and the read interval timeout; WatchTime is
    ''' in seconds, since the error timer multiplies it by 1000 before use.
    ''' </summary>
    Public Const PortaRemotaMin As Integer = 1
    Public Const PortaRemotaMax As Integer = 65535
    Public Const WatchTimeMin As Integer = 1
    Public Const WatchTimeMax As Integer = 600
    Public Const DelayMin As Integer = 0
    Public Const DelayMax As Integer = 1000
    Public Const ReadIntervalTimeoutMin As Integer = 1
    Public Const ReadIntervalTimeoutMax As Integer = 1000

    ''' <summary>
    ''' Interval in ms of the one-shot retry timer that runs when no device had anything to send;
    ''' each tick also adds these 100 ms to mTempoInattivita.
    ''' </summary>
    Private Const MsTimerPolling As Double = 100
    ''' <summary>
    ''' Length in ms of the window after which the idle time and the command count start again from
    ''' zero.
    ''' </summary>
    Private Const MsOccupazioneConn As Double = 30000

    ''' <summary>
    ''' Declared WithEvents, so assigning a new transport in Connetti rewires the Handles clauses
    ''' below, and setting it to Nothing in Disconnetti unhooks them.
    ''' </summary>
    Private WithEvents mConn As ConnectionBase
    Private WithEvents tmrPolling As New Timer(MsTimerPolling)
    Private WithEvents tmrErrore As New Timer
    ''' <summary>
    ''' Paces the next request after a reply when Delay &gt; 0; initPolling sets its interval from
    ''' Delay and initTimers recreates it on each connect.
    ''' </summary>
    Private WithEvents tmrDelay As New Timer
    Private WithEvents tmrOccupazioneConn As New Timer(MsOccupazioneConn)
    ''' <summary>
    ''' Idle ms counted by polling-timer ticks; it is reset with mNumComandi at each 30 s window and
    ''' in initPolling.
    ''' </summary>
    Private mTempoInattivita As Double
    Private mNumComandi As Integer
    ''' <summary>
    ''' Last request frame sent, kept so that a timeout can resend exactly the same bytes.
    ''' </summary>
    Private mByteComando() As Byte
    ''' <summary>
    ''' Resends already made for the outstanding request; any reply resets it to 0, and so does a
    ''' device that runs out of retries.
    ''' </summary>
    Private mRetry As Int16
    ''' <summary>
    ''' Index into Dispositivi of the device whose request is outstanding or to be built next.
    ''' </summary>
    Private mDispositivoCorrente As Integer
    ''' <summary>
    ''' One entry per device: the index of the command where that device's next search starts;
    ''' initPolling sizes it and sets every entry to 0.
    ''' </summary>
    Private mComandiCorrenti() As Integer

    Private mDispositivi As New Dispositivi(Me)
    Private mParent As Connessioni = Nothing

    Private mName As String
    Private mWatchTime As Integer
    Private mDelay As Integer
    Private mDescription As String
    Private mVariableRefresh As VarInternal
    Private mVariableGroupAddress As VarInternal
    Private mVariableStatusON As VarInternal
    Private mVariableSetValue As VarInternal
    Private mVariableSendCommand As VarInternal
    Private mStato As StatoEnum
    Private mTarget As ISynchronizeInvoke
    Private mTipoConnessione As TipiConnessione
    Private mPortaRemota As Integer
    Private mHostRemoto As String
    Private mPortaCOM As Integer
    Private mBaudRate As Integer
    Private mStopBits As StopBitEnum
    Private mParity As ParityEnum
    ''' <summary>
    ''' Default used when the INI has no key, because ReadFromIni passes the current value as the
    ''' fallback.
    ''' </summary>
    Private mReadIntervalTimeout As Integer = 30
    Private mDataBits As Integer
    Private mIsGPRS As Boolean
    ''' <summary>
    ''' True so that the first serial send clears the input buffer; an error reply sets it again.
    ''' </summary>
    Private mResetCOM As Boolean = True
    ''' <summary>
    ''' Chooses ASCII text rather than hyphenated hex in the data log.
    ''' </summary>
    Private mIsASCII As Boolean = False
    Private mIsSimulation As Boolean = False

    Event StatusChanged As EventHandler

    Public Sub New()
        ' Each internal variable starts from a typed default (Boolean False, Byte 0, Short 0) and
        ' names this connection as its owner, so its writes come back through WriteVarInternal.
        mVariableRefresh = New VarInternal("Refresh", String.Empty, True, False, Me)
        mVariableGroupAddress = New VarInternal("GroupAddress", String.Empty, True, CByte(0), Me)
        mVariableStatusON = New VarInternal("IsOn", String.Empty, True, False, Me)
        mVariableSetValue = New VarInternal("SetPercSpeed", String.Empty, True, CShort(0), Me)
        mVariableSendCommand = New VarInternal("SendCommand", String.Empty, True, False, Me)
        ' Field initializers have already created the empty device list, so setting the status
        ' here only stores Disconnesso and raises StatusChanged.
        Status = StatoEnum.Disconnesso
    End Sub

    Private ReadOnly Property LandadorApplication As Landador.LandadorApplication
        Get
            Return modMain.LandadorApplication
        End Get
    End Property

    Private ReadOnly Property Logger As Landador.WelroFen.Log
        Get
            Return modMain.LandadorApplication.Logger
        End Get
    End Property

    Protected Sub OnStatusChanged()
        ' With no Target, handlers run on the calling thread; otherwise BeginInvoke queues them on
        ' Target's thread and returns at once, so a handler can read a later status.
        If mTarget Is Nothing Then
            RaiseEvent StatusChanged(Me, EventArgs.Empty)
        Else
            mTarget.BeginInvoke(StatusChangedEvent, New Object() {Me, EventArgs.Empty})
        End If
    End Sub

    Public Property Name() As String
        Get
            Return mName
        End Get
        Set(value As String)
            'Già configurato nel Parent   
            If mParent IsNot Nothing Then
                RemoveTags()
                mName = value
                AddTags()
            Else
                mName = value
            End If
        End Set
    End Property

    Public ReadOnly Property ItemID As String Implements IParentObject.ItemID
        Get
            ' The connection name serves as the item identifier for IParentObject.
            Return mName
        End Get
    End Property

    Public Property WatchTime() As Integer
        Get
            Return mWatchTime
        End Get
        Set(value As Integer)
            mWatchTime = value
        End Set
    End Property

    Public Property Delay() As Integer
        Get
            Return mDelay
        End Get
        Set(value As Integer)
            mDelay = value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return mDescription
        End Get
        Set(value As String)
            mDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Target, Status and Parent are runtime-only and are left out of XML serialization, so
    ''' DeepClone does not copy them.
    ''' </summary>
    <XmlIgnore()> _
    Public Property Target() As ISynchronizeInvoke
        Get
            Return mTarget
        End Get
        Set(value As ISynchronizeInvoke)
            mTarget = value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Status As StatoEnum
        Get
            Return mStato
        End Get
        Friend Set(value As StatoEnum)
            ' Disconnesso spreads Disconnesso to every device, and Errore spreads Indefinito; any
            ' other value leaves the device states alone. StatusChanged is raised on every
            ' assignment, even when the value is the same.
            If value = StatoEnum.Disconnesso Then
                For Each Disp In Dispositivi
                    Disp.Status = StatoEnum.Disconnesso
                Next
            ElseIf value = StatoEnum.Errore Then
                For Each Disp In Dispositivi
                    Disp.Status = StatoEnum.Indefinito
                Next
            End If
            mStato = value
            OnStatusChanged()
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Parent As Connessioni
        Get
            Return mParent
        End Get
        Set(value As Connessioni)
            mParent = value
        End Set
    End Property

    Public ReadOnly Property Dispositivi As Dispositivi
        Get
            Return mDispositivi
        End Get
    End Property

    Public Function IsPresent(nome As String) As Boolean
        ' Linear search on the exact Name; the first match wins.
        For Each objItem In Dispositivi
            If objItem.Name = nome Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function GetDispositivo(name As String) As Dispositivo
        For Each Dispositivo In mDispositivi
            If Dispositivo.Name = name Then
                Return Dispositivo
            End If
        Next
        ' Nothing means no device has that name; callers must check before use.
        Return Nothing
    End Function

    Public Function DeepClone() As Connessione
        ' Makes the copy by an XML round trip, so only serialized public read/write state is
        ' copied. The copy starts with fresh internal variables from the constructor and no Parent
        ' or Target.
        Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream()
        Dim Ser As XmlSerializer = New XmlSerializer(Me.GetType)
        Ser.Serialize(ms, Me)
        ms.Position = 0
        Return CType(Ser.Deserialize(ms), Connessione)
    End Function

#Region "Variabili interne"

    Friend ReadOnly Property VariableRefresh() As VarInternal
        Get
            Return mVariableRefresh
        End Get
    End Property

    Friend ReadOnly Property VariableGroupAddress() As VarInternal
        Get
            Return mVariableGroupAddress
        End Get
    End Property

    Friend ReadOnly Property VariableStatusON() As VarInternal
        Get
            Return mVariableStatusON
        End Get
    End Property

    Friend ReadOnly Property VariableSetValue() As VarInternal
        Get
            Return mVariableSetValue
        End Get
    End Property

    Friend ReadOnly Property VariableSendCommand() As VarInternal
        Get
            Return mVariableSendCommand
        End Get
    End Property

#End Region

#Region "Connessione"
    '====================================================================================================
    'proprietà naturali, gestione connessione, ricezione dati
    '====================================================================================================

    Public Property TipoConnessione() As TipiConnessione
        Get
            Return mTipoConnessione
        End Get
        Set(value As TipiConnessione)
            mTipoConnessione = value
        End Set
    End Property

    Public Property PortaRemota() As Integer
        Get
            Return mPortaRemota
        End Get
        Set(value As Integer)
            mPortaRemota = value
        End Set
    End Property

    Public Property HostRemoto() As String
        Get
            Return mHostRemoto
        End Get
        Set(value As String)
            mHostRemoto = value
        End Set
    End Property

    Public Property PortaCOM() As Integer
        Get
            Return mPortaCOM
        End Get
        Set(value As Integer)
            mPortaCOM = value
        End Set
    End Property

    Public Property BaudRate() As Integer
        Get
            Return mBaudRate
        End Get
        Set(value As Integer)
            mBaudRate = value
        End Set
    End Property

    Public Property DataBits() As Integer
        Get
            Return mDataBits
        End Get
        Set(value As Integer)
            mDataBits = value
        End Set
    End Property

    Public Property StopBits() As StopBitEnum
        Get
            Return mStopBits
        End Get
        Set(value As StopBitEnum)
            mStopBits = value
        End Set
    End Property

    Public Property Parity() As ParityEnum
        Get
            Return mParity
        End Get
        Set(value As ParityEnum)
            mParity = value
        End Set
    End Property

    Public Property ReadIntervalTimeout() As Integer
        Get
            Return mReadIntervalTimeout
        End Get
        Set(value As Integer)
            mReadIntervalTimeout = value
        End Set
    End Property

    Public ReadOnly Property IsSimulation() As Boolean
        Get
            Return mIsSimulation
        End Get
    End Property

    Private Sub tmrErroreElapsed(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrErrore.Elapsed
        ' One-shot: it fires WatchTime seconds after an Error event. The status is set to Connesso
        ' before the new link opens; the Connected event sets it again once the link really opens.
        tmrErrore.Stop()
        Status = StatoEnum.Connesso
        Connetti()
    End Sub

    Private Sub tmrDelayElapsed(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrDelay.Elapsed
        ' Stopped before polling so that each reply gives a single delayed send.
        tmrDelay.Stop()
        polling()
    End Sub

    Private Sub tmrPolling_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrPolling.Elapsed
        ' tmrPolling is one-shot (AutoReset False), so each Start gives one tick; polling starts
        ' it again only when a full round of devices sent nothing.
        mTempoInattivita += tmrPolling.Interval
        If mStato = StatoEnum.Connesso Then
            polling()
        End If
    End Sub

    Private Sub tmrOccupazioneConn_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrOccupazioneConn.Elapsed
        Try
            Dim mOccupazioneConn = (tmrOccupazioneConn.Interval - mTempoInattivita) / tmrOccupazioneConn.Interval
            Dim TempoMedioComando = (tmrOccupazioneConn.Interval - mTempoInattivita) / mNumComandi
            ' Both counters start again for the next 30 s window; the timer repeats because its
            ' AutoReset is left at its default.
            mTempoInattivita = 0
            mNumComandi = 0
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mConn_Connected(ByVal sender As Object, ByVal e As EventArgs) Handles mConn.Connected
        ' If there are no devices, initPolling disconnects and sets Errore, so polling never
        ' starts.
        Status = StatoEnum.Connesso
        If initPolling() Then
            polling()
        End If
    End Sub

    Private Sub mConn_Error(ByVal sender As Object, ByVal e As MsgEventArgs) Handles mConn.Error
        ' Stop closes the link with a read pending, and its error can come in after the driver
        ' has stopped: that link is not reconnected.
        If Not LandadorApplication.DriverAvviato Then Exit Sub
        ' Disconnetti stops every timer and drops the link first, which puts devices in
        ' Disconnesso; Errore then turns them to Indefinito. The reconnect follows after WatchTime
        ' seconds, e.g. 30 → 30000 ms.
        Disconnetti()
        Logger.WriteError(Risorse.TestiCommon.ConnessioneLog.FormatWith(Name, e.Message), True)
        Status = StatoEnum.Errore
        tmrErrore.Interval = WatchTime * 1000
        tmrErrore.Start()
    End Sub

    Private Sub mConn_TimeOut(ByVal sender As Object, ByVal e As EventArgs) Handles mConn.TimeOut
        ' A timeout counts only while Connesso. With Retries = 2, the first two timeouts resend
        ' (mRetry goes 0→1→2) and the third, with mRetry = 2, gives up, so a request is sent at
        ' most Retries + 1 times.
        Try
            If mStato = StatoEnum.Connesso Then
                Dim dev = Dispositivi(mDispositivoCorrente)
                Logger.WriteTrace(Risorse.TestiCommon.ConnessioneTimeOut.FormatWith(Name, dev.Name, mRetry.ToString()), True)
                If mRetry = dev.Retries Then
                    mRetry = 0
                    ' An offline device is skipped by pollingDispositivo; in this class only
                    ' initPolling and Disconnetti set Online back to True.
                    dev.Online = False
                    dev.Status = StatoEnum.Errore
                    Logger.WriteError(Risorse.TestiCommon.ConnessioneTimeOut2.FormatWith(Name, dev.Name), True)
                    Try
                        ' Counts the failure as a write or a read from the flag of the command the
                        ' device's index points at. The index is not advanced here, so the device
                        ' later resumes at the same command.
                        If dev.Comandi(mComandiCorrenti(mDispositivoCorrente)).InScrittura Then
                            dev.CounterWriteErrors += 1
                        Else
                            dev.CounterReadErrors += 1
                        End If
                    Catch ex As Exception
                    End Try
                    ' Gives up on this device and polls the next one at once, with no Delay pause.
                    dispositivoSuccessivo()
                    polling()
                Else
                    mRetry += 1
                    ' Resends the saved frame without rebuilding it, so the command search does
                    ' not run again.
                    mConn.SendAndReceive(mByteComando)
                    dataLog(mByteComando, True, mIsASCII)
                End If
            End If
        Catch ex As Exception
            Logger.WriteException(ex.ToString(), True)
        End Try
    End Sub

    Private Sub mConn_DataReceived(ByVal sender As Object, ByVal e As DataEventArgs) Handles mConn.DataReceived
        'Logger Dati
        Dim bytes() As Byte = e.Bytes
        dataLog(bytes, False, mIsASCII)

        Dim errDesc As String = String.Empty
        ' Replies that arrive while not Connesso, e.g. after Disconnetti, are only logged.
        If mStato = StatoEnum.Connesso Then
            mRetry = 0 'tutto OK, azzeramento retry
            Dim comm As Command
            ' The answered command is taken before comandoSuccessivo moves the device's pointer
            ' past it, so the next search for this device starts at the following command.
            Dim dev = Dispositivi(mDispositivoCorrente)
            comm = dev.Comandi(mComandiCorrenti(mDispositivoCorrente))
            comandoSuccessivo(mDispositivoCorrente)
            ' True means an error reply; errDesc receives the protocol's description.
            Dim errore As Boolean = DriverProtocollo.CheckResponse(bytes, errDesc)
            If errore Then
                ' After an error reply, the next serial send clears the input buffer so leftover
                ' bytes are not read as the next reply.
                mResetCOM = True
                errDesc += " Var: " & comm.Nome
                ' Only read commands go to Errore and are published; both command searches then
                ' skip them. A failed write changes no command state.
                If Not comm.InScrittura Then
                    comm.ImpostaStato(StatoEnum.Errore)
                    dev.UpdateVarOPC(comm)
                End If
                Logger.WriteError(errDesc, True)
            Else
                If comm.InScrittura = False Then
                    ' Reloads the read countdown: with Cicli = 3, the next three searches that
                    ' reach this command lower it 3→2→1→0 and skip it, and the fourth sends the
                    ' read.
                    comm.CicloCorrente = comm.Cicli
                    Select Case comm.Tipo
                        Case DriverProtocollo.ProtocolArea.Status, DriverProtocollo.ProtocolArea.EEPROM, DriverProtocollo.ProtocolArea.ActualSpeed
                            ' The value is the fourth byte of the reply.
                            comm.Valore = bytes(3)
                            comm.ImpostaStato(StatoEnum.Connesso)
                            dev.UpdateVarOPC(comm)
                    End Select
                End If
            End If
            ' The device counts as connected because it answered, even when the reply was an
            ' error.
            dev.Status = StatoEnum.Connesso
            comm.InScrittura = False
            ' Moves to the next device, then either waits Delay ms through tmrDelay or sends the
            ' next request now.
            dispositivoSuccessivo()
            If Delay > 0 Then
                tmrDelay.Start()
            Else
                polling()
            End If
            ' If the connection went to Disconnesso while the steps above ran, the device and
            ' command just handled are marked Disconnesso too.
            If mStato = StatoEnum.Disconnesso Then
                dev.Status = StatoEnum.Disconnesso
                comm.ImpostaStato(StatoEnum.Disconnesso)
            End If
        End If
    End Sub

    Private Sub initTimers()
        ' A new delay timer on each connect; being WithEvents, its Elapsed handler is attached
        ' again by the assignment.
        If tmrDelay IsNot Nothing Then tmrDelay.Dispose()
        tmrDelay = New Timers.Timer
        tmrDelay.SynchronizingObject = Target

        ' The other three timers take Target only while tmrPolling has none, that is, on the first
        ' connect that has a Target. Their Elapsed events then run on Target's thread.
        If tmrPolling.SynchronizingObject Is Nothing Then
            tmrPolling.SynchronizingObject = Target
            tmrErrore.SynchronizingObject = Target
            tmrDelay.SynchronizingObject = Target
            tmrOccupazioneConn.SynchronizingObject = Target
        End If
    End Sub

    'torna false se non sono presenti dispositivi
    Private Function initPolling() As Boolean
        ' With no devices there is nothing to poll; the connection ends in Errore with no
        ' reconnect timer started here.
        If Dispositivi.Count = 0 Then
            Logger.WriteError(Risorse.TestiCommon.InitPolling.FormatWith(mName), True)
            Disconnetti()
            Status = StatoEnum.Errore
            Return False
        Else
            mDispositivoCorrente = 0
            ' The first device's timeout; pollingDispositivo sets the timeout again for each
            ' device before each send.
            mConn.SetTimeout(Dispositivi(mDispositivoCorrente).Timeout)
            ' Every device starts at command 0 and online, so devices that went offline in an
            ' earlier session are polled again.
            ReDim mComandiCorrenti(Dispositivi.Count - 1)
            For i As Integer = 0 To Dispositivi.Count - 1
                mComandiCorrenti(i) = 0
                Dispositivi(i).Online = True
            Next
            ' One-shot polling timer, used only as a 100 ms back-off when nothing could be sent.
            tmrPolling.AutoReset = False
            tmrOccupazioneConn.Enabled = True
            mTempoInattivita = 0
            mNumComandi = 0
            ' Delay is in ms; with 0, replies trigger the next send at once and tmrDelay is never
            ' started.
            If Delay > 0 Then tmrDelay.Interval = Delay
            Return True
        End If
    End Function

    Private Sub polling()
        ' Stops the cycle once the status leaves Connesso, e.g. after Disconnetti.
        If mStato <> StatoEnum.Connesso Then Exit Sub
        Try
            ' pollingDispositivo returns True when it sent nothing. The loop goes on to the next
            ' device until one sends or the index wraps back to the start. With 3 devices and
            ' start 1, and none sending, it tries 1, 2 and 0, sees index 1 again and starts the
            ' 100 ms timer.
            Dim old = mDispositivoCorrente
            While pollingDispositivo()
                dispositivoSuccessivo()
                'nel caso di dispositivo attivo non online pollingDispositivo torna sempre true,
                'allora per evitare loop infinito si riavvia il timer di polling
                If old = mDispositivoCorrente Then
                    tmrPolling.Start()
                    Exit While
                End If
            End While
        Catch ex As Exception
            Logger.WriteException(ex.ToString(), True)
        End Try
    End Sub

    ''' <summary>
    ''' Looks for one request on the current device and sends it. The result is False when a frame
    ''' was sent and True when nothing was sent (offline, inactive, no eligible command, or a build
    ''' error).
    ''' </summary>
    Private Function pollingDispositivo() As Boolean
        Dim ricercaFallita As Boolean
        Dim indiceComandoSuccessivo As Integer
        Dim NumComandi As Integer
        Dim dev As Dispositivo
        Dim comm As Command = Nothing

        Try
            dev = Dispositivi(mDispositivoCorrente)
            If dev.Online AndAlso dev.Attivo Then
                'cerca comando successivo tra quelli attivi e di scrittura no errore
                NumComandi = dev.Comandi.Count
                'controllo per evitare loop infinito
                'se un dev online non ha comandi attivi
                If NumComandi = 0 Then
                    ' A device with no commands is set offline, so later rounds skip it without
                    ' searching.
                    dev.Online = False
                    Return True
                End If
                ' Both search phases start at the device's stored index and stop after one full
                ' turn.
                indiceComandoSuccessivo = mComandiCorrenti(mDispositivoCorrente)
                comm = dev.Comandi(indiceComandoSuccessivo)


                ' Phase one looks for a pending write: an active command, not in Errore, with
                ' Scrivi set. Inactive commands met on the way are marked Disconnesso, and every
                ' command is tested once before the index comes back to the start.
                While Not comm.Attivo OrElse (comm.Stato = StatoEnum.Errore OrElse Not comm.Scrivi)
                    If Not comm.Attivo Then comm.ImpostaStato(StatoEnum.Disconnesso)
                    'modulo non scambiato
                    indiceComandoSuccessivo = (indiceComandoSuccessivo + 1) Mod NumComandi
                    comm = dev.Comandi(indiceComandoSuccessivo)
                    If indiceComandoSuccessivo = mComandiCorrenti(mDispositivoCorrente) Then
                        ricercaFallita = True 'nessun comando di scrittura
                        Exit While
                    End If
                End While

                ' Phase two starts again at the same index and looks for a read that is due. Each
                ' skipped command with a countdown is lowered by one, so one search pass counts as
                ' one cycle.
                If ricercaFallita Then
                    'cerca comando successivo tra quelli attivi e di lettura pronto
                    ricercaFallita = False
                    comm = dev.Comandi(indiceComandoSuccessivo)
                    While Not comm.Attivo OrElse comm.Stato = StatoEnum.Errore OrElse comm.CicloCorrente > 0
                        If Not comm.Attivo Then comm.ImpostaStato(StatoEnum.Disconnesso)
                        If comm.CicloCorrente > 0 Then comm.CicloCorrente -= 1
                        'modulo non scambiato
                        indiceComandoSuccessivo = (indiceComandoSuccessivo + 1) Mod NumComandi
                        comm = dev.Comandi(indiceComandoSuccessivo)
                        If indiceComandoSuccessivo = mComandiCorrenti(mDispositivoCorrente) Then
                            ricercaFallita = True 'nessun comando di lettura
                            Exit While
                        End If
                    End While
                End If
            Else
                ' An offline or inactive device contributes nothing in this round.
                ricercaFallita = True
            End If

            If ricercaFallita Then
                'evita loop infinito nelle connessioni senza disp online o senza comandi attivi
                Return True
            Else
                ' Stores the chosen index so the reply or timeout handlers find this command
                ' through mComandiCorrenti.
                mComandiCorrenti(mDispositivoCorrente) = indiceComandoSuccessivo
                With comm
                    ' Scrivi is cleared before sending and InScrittura marks the request as a
                    ' write, for the counters and for the reply handler. A command with ID 16 is
                    ' sent as SetTargetSpeed with the value as argument; the others are written to
                    ' their address.
                    If .Scrivi Then
                        .Scrivi = False
                        .InScrittura = True
                        Try
                            If .ID = 16 Then
                                mByteComando = DriverProtocollo.GetCommand(DriverProtocollo.CodiciFunzione.SetTargetSpeed, dev.Indirizzo, dev.IndirizzoGruppo, .ValoreDaScrivere, 0)
                            Else
                                mByteComando = DriverProtocollo.GetCommand(DriverProtocollo.CodiciFunzione.Write, dev.Indirizzo, dev.IndirizzoGruppo, .Indirizzo, .ValoreDaScrivere)
                            End If
                        Catch ex As Exception
                            Logger.WriteException(ex.ToString(), True)
                            ' A frame that can't be built leaves mByteComando Nothing, and the
                            ' device is skipped for this round.
                            mByteComando = Nothing
                        End Try
                    Else
                        Try
                            ' The read frame depends on the command area: status, EEPROM read at
                            ' the command address, or actual speed.
                            Select Case .Tipo
                                Case DriverProtocollo.ProtocolArea.Status
                                    mByteComando = DriverProtocollo.GetCommand(DriverProtocollo.CodiciFunzione.GetStatus, dev.Indirizzo, dev.IndirizzoGruppo, .Indirizzo, 0)
                                Case DriverProtocollo.ProtocolArea.EEPROM
                                    mByteComando = DriverProtocollo.GetCommand(DriverProtocollo.CodiciFunzione.Read, dev.Indirizzo, dev.IndirizzoGruppo, .Indirizzo, 0)
                                Case DriverProtocollo.ProtocolArea.ActualSpeed
                                    mByteComando = DriverProtocollo.GetCommand(DriverProtocollo.CodiciFunzione.GetActualSpeed, dev.Indirizzo, dev.IndirizzoGruppo, 0, 0)
                            End Select
                        Catch ex As Exception
                            Logger.WriteException(ex.ToString(), True)
                            mByteComando = Nothing
                        End Try
                    End If
                    If mByteComando IsNot Nothing Then
                        ' Each request uses the timeout of the device it is addressed to.
                        mConn.SetTimeout(dev.Timeout)

                        ' The serial input buffer is cleared only when mResetCOM is set: on the
                        ' first send and after an error reply.
                        If mResetCOM AndAlso mTipoConnessione = TipiConnessione.ConnCOM Then
                            DirectCast(mConn, DriverIO.COM2).ClearInputBuffer()
                            mResetCOM = False
                        End If

                        ' Logged before sending, so the log shows the request ahead of its reply.
                        dataLog(mByteComando, True, mIsASCII)
                        mConn.SendAndReceive(mByteComando)
                        If .InScrittura Then
                            dev.CounterWriteRequests += 1
                        Else
                            dev.CounterReadRequests += 1
                        End If
                        ' Counts first sends only; retries in mConn_TimeOut don't add to it.
                        mNumComandi += 1
                        Return False
                    Else
                        Return True 'errore creazione comando
                    End If
                End With
            End If
        Catch ex As Exception
            Logger.WriteException(ex.ToString(), True)
            Return True 'errore comando
        End Try
    End Function

    Private Sub dispositivoSuccessivo()
        ' Wraps around: with 3 devices the index goes 2 → 0.
        mDispositivoCorrente = (mDispositivoCorrente + 1) Mod Dispositivi.Count
    End Sub

    Private Sub comandoSuccessivo(i As Integer)
        ' Wraps within that device's command count: with 4 commands, index 3 → 0.
        mComandiCorrenti(i) = (mComandiCorrenti(i) + 1) Mod Dispositivi(i).Comandi.Count
    End Sub

    Public Sub Connetti(Optional ByVal simulation As Boolean = False)
        ' Simulation only marks the connection, its devices and their variables Connesso; no
        ' transport, timers or polling are started.
        mIsSimulation = simulation
        Dim dev As Dispositivo
        If mIsSimulation Then
            Status = StatoEnum.Connesso
            For Each dev In Dispositivi
                dev.Status = StatoEnum.Connesso
                For Each var As Variabile In dev.Variabili
                    var.Status = StatoEnum.Connesso
                Next
            Next
        Else
            ' Timers, device refresh and counter reset happen before the transport exists; the
            ' outcome of Connect arrives later through the Connected or Error event.
            initTimers()
            Refresh()
            'resetta contatori letture/scritture dispositivo
            For Each dev In Dispositivi
                dev.ResetCounter()
            Next

            Select Case mTipoConnessione
                Case TipiConnessione.ConnUDP
                    mConn = New DriverIO.UDP(Target)
                Case TipiConnessione.ConnTCP
                    mConn = New DriverIO.TCP(Target)
                Case TipiConnessione.ConnCOM
                    mConn = New DriverIO.COM2(Target)
            End Select

            ' The cast holds because the ConnCOM case above created a COM2.
            If mTipoConnessione = TipiConnessione.ConnCOM Then DirectCast(mConn, DriverIO.COM2).ReadIntervalTimeout = ReadIntervalTimeout

            mConn.Connect(mHostRemoto, mPortaRemota, mPortaCOM, mBaudRate, mDataBits, mStopBits, mParity)
        End If
    End Sub

    Public Sub Disconnetti()
        If Not mIsSimulation Then
            ' mStato is written directly first, so handlers still pending see Disconnesso and
            ' stop; the Status setter below then raises the event and spreads Disconnesso to the
            ' devices.
            mStato = StatoEnum.Disconnesso
            tmrErrore.Stop()
            tmrOccupazioneConn.Stop()
            tmrPolling.Stop()
            tmrDelay.Stop()
            If mConn IsNot Nothing Then
                mConn.Disconnect()
                mConn = Nothing
            End If
            For Each dev In Dispositivi
                dev.Online = True
            Next
        End If
        ' In simulation this line is the only effect: no link or timers exist to stop.
        Status = StatoEnum.Disconnesso
    End Sub

    Public Overridable Sub Refresh()
        ' Delegates to each device; this is also the action behind the Refresh internal tag.
        For Each Dev In Dispositivi
            Dev.Refresh()
        Next
    End Sub

#End Region

    '====================================================================================================
    'add & remove tags
    '====================================================================================================

    Friend Sub AddTags()
        ' Registers the five internal tags with Good quality, then each device's tags; RemoveTags
        ' mirrors it in the same order.
        LandadorApplicationOpc.AddTag(mVariableRefresh, Quality.Good)
        LandadorApplicationOpc.AddTag(mVariableGroupAddress, Quality.Good)
        LandadorApplicationOpc.AddTag(mVariableSendCommand, Quality.Good)
        LandadorApplicationOpc.AddTag(mVariableSetValue, Quality.Good)
        LandadorApplicationOpc.AddTag(mVariableStatusON, Quality.Good)
        For Each d In mDispositivi
            d.AddTags()
        Next
    End Sub

    Friend Sub RemoveTags()
        LandadorApplicationOpc.RemoveTag(VariableRefresh, Quality.Good)
        LandadorApplicationOpc.RemoveTag(mVariableGroupAddress, Quality.Good)
        LandadorApplicationOpc.RemoveTag(mVariableSendCommand, Quality.Good)
        LandadorApplicationOpc.RemoveTag(mVariableSetValue, Quality.Good)
        LandadorApplicationOpc.RemoveTag(mVariableStatusON, Quality.Good)
        For Each d In mDispositivi
            d.RemoveTags()
        Next
    End Sub

    '====================================================================================================
    'UniqueName
    '====================================================================================================

    Public Function GetUniqueDispName(name As String) As String

        ' Returns the name unchanged when it is free. With 1 to 5 trailing digits it counts up
        ' keeping their width: "Fan007" taken → "Fan008", then "Fan009"; after 999 the width grows
        ' to "Fan1000". Otherwise it appends a suffix: "Fan" → "Fan_1", "Fan_2".
        If Not IsPresent(name) Then Return name

        Dim r1 As New Regex("\d+$")
        Dim m1 As Match = r1.Match(name)
        If m1.Success And m1.Length < 6 Then
            Dim nome As String = name.Substring(0, name.Length - m1.Length)
            'if m1.length=3 numerazione a 3 numeri da 000 a 999
            Dim num As Int32 = CInt(m1.Value) + 1
            Dim sNum As String = New String("0"c, m1.Length)
            Do
                If Not IsPresent(nome & num.ToString(sNum)) Then
                    Return (nome & num.ToString(sNum))
                End If
                num += 1
            Loop
        Else
            Dim n As Integer = 1
            Do
                If Not IsPresent(name & "_" & n) Then
                    Return (name & "_" & n)
                End If
                n += 1
            Loop
        End If
    End Function

#Region "Protocollo"

    Private Function checkIncomingData(bytes() As Byte) As Integer
        If bytes.Length < 2 Then Return -3 Else Return -1
    End Function


#End Region

#Region "Interfacce"

    Friend Function WriteVarInternal(ByVal var As VarInternal, ByRef newVal As Object) As Boolean Implements IParentObject.WriteVarInternal
        ' Takes a write to one of the internal tags. On a failed conversion it returns False and,
        ' for most tags, puts the stored value back in newVal so the caller sees what was kept.
        ' Unknown names return True untouched.
        Dim b As Boolean
        Select Case var.Name
            Case "Refresh"
                Try
                    ' The implicit conversion throws for values that can't become Boolean; such
                    ' writes are rejected.
                    b = newVal
                Catch ex As Exception
                    newVal = False
                    Return False
                End Try
                'gestione della scrittura
                If b Then Refresh()
                ' Refresh acts as a pulse: True triggers a device refresh, and the tag and the
                ' written value return to False.
                var.Value = False
                newVal = False 'b, but setted old value
            Case "GroupAddress"
                Try
                    ' CByte throws outside 0 to 255, e.g. 300, and the write is rejected.
                    var.Value = CByte(newVal)
                Catch ex As Exception
                    newVal = var.Value
                    Return False
                End Try
            Case "IsOn"
                Try
                    var.Value = CBool(newVal)
                Catch ex As Exception
                    newVal = var.Value
                    Return False
                End Try
            Case "SetPercSpeed"
                Try
                    Dim s As Int16 = newVal
                    ' Out-of-range values are not stored but still return True: writing 150 leaves
                    ' the old value and reports it back through newVal.
                    If (s < 0) OrElse (s > 100) Then
                        newVal = var.Value
                    Else
                        var.Value = s
                    End If
                Catch ex As Exception
                    newVal = var.Value
                    Return False
                End Try
            Case "SendCommand"
                ' SendCommand is a pulse: a True write while the driver runs writes the speed and
                ' on/off values to each target device's variables at indexes 7 and 4. Group 0
                ' targets all devices, and any other group only the devices whose IndirizzoGruppo
                ' matches.
                If LandadorApplication.DriverAvviato Then
                    Try
                        b = newVal
                    Catch ex As Exception
                        Return False
                    End Try
                    If b Then
                        If CByte(mVariableGroupAddress.Value) = 0 Then
                            For Each Dev As Dispositivo In Dispositivi
                                Dev.Variabili.Item(7).WriteValue(mVariableSetValue.Value)
                                Dev.Variabili.Item(4).WriteValue(mVariableStatusON.Value)
                            Next
                        Else
                            For Each Dev As Dispositivo In Dispositivi
                                If Dev.IndirizzoGruppo = CByte(mVariableGroupAddress.Value) Then
                                    Dev.Variabili.Item(7).WriteValue(mVariableSetValue.Value)
                                    Dev.Variabili.Item(4).WriteValue(mVariableStatusON.Value)
                                End If
                            Next
                        End If
                    End If
                End If
                ' The tag always returns to False, whether or not anything was sent.
                var.Value = False
                newVal = False
        End Select
        Return True
    End Function

    Public Sub WriteToIni(ini As INI, iConn As Integer)
        ' The section is the type name plus the index, e.g. iConn 2 → "Connessione2". The previous
        ' section is restored before the devices write theirs, each with the connection index and
        ' its own index.
        If ini Is Nothing Then Exit Sub
        Dim oldSezione = ini.Sezione
        ini.Sezione = Me.GetType.Name & iConn
        ini.ScriviChiave(chName, Name)
        ini.ScriviChiave(chConnType, CInt(mTipoConnessione))
        ini.ScriviChiave(chRemotePort, mPortaRemota)
        ini.ScriviChiave(chRemoteHost, mHostRemoto)
        ini.ScriviChiave(chWatchTime, WatchTime)
        ini.ScriviChiave(chDelay, Delay)
        ini.ScriviChiave(chBaudRate, mBaudRate)
        ini.ScriviChiave(chDataBits, mDataBits)
        ini.ScriviChiave(chStopBits, CInt(mStopBits))
        ini.ScriviChiave(chParity, CInt(mParity))
        ini.ScriviChiave(chCOMPort, mPortaCOM)
        ini.ScriviChiave(chReadIntervalTimeout, mReadIntervalTimeout)
        ini.ScriviChiave(chDesc, Description)
        ' Device count stored beside the connection settings.
        ini.ScriviChiave("NumDisp", Dispositivi.Count)
        ini.Sezione = oldSezione
        For i As Integer = 0 To Dispositivi.Count - 1
            Dispositivi(i).WriteToIni(ini, iConn, i)
        Next
    End Sub

    Private Const chName As String = "Name"
    Private Const chConnType As String = "ConnType"
    Private Const chRemotePort As String = "RemotePort"
    Private Const chRemoteHost As String = "RemoteHost"
    Private Const chWatchTime As String = "WatchTime"
    Private Const chDelay As String = "Delay"
    Private Const chBaudRate As String = "BaudRate"
    Private Const chDataBits As String = "DataBits"
    Private Const chStopBits As String = "StopBits"
    Private Const chParity As String = "Parity"
    Private Const chCOMPort As String = "COMPort"
    Private Const chReadIntervalTimeout As String = "ReadIntervalTimeout"
    Private Const chDesc As String = "Desc"
    Private Const chIsGPRS As String = "IsGPRS"
    Private Const chModemEnabled As String = "ModemEnabled"
    Private Const chModemTelephon As String = "ModemTelephon"
    Private Const chModemTimeout As String = "ModemTimeout"


    ''' <summary>
    ''' metodo per la lettura della configurazione da file ini
    ''' </summary>
    ''' <param name="ini"></param>
    ''' <param name="iConn"></param>
    ''' <returns></returns>
    Public Shared Function ReadFromIni(ini As INI, iConn As Integer) As Connessione
        If ini Is Nothing Then
            Return Nothing
        Else
            ' Uses the same section name as WriteToIni; each missing key takes the default shown,
            ' e.g. a serial link on port 1 at 38400 baud, 8 data bits, one stop bit, no parity.
            ini.Sezione = GetType(Connessione).Name & iConn
            Dim conn As New Connessione
            With conn
                ' Parent is still Nothing here, so setting Name does not touch any tags.
                .Name = ini.LeggiChiave(chName, "Conn" + DriverCommon.GetID())
                .TipoConnessione = CType(ini.LeggiChiave(chConnType, CInt(TipiConnessione.ConnCOM)), TipiConnessione)
                .PortaRemota = ini.LeggiChiave(chRemotePort, 502)
                .HostRemoto = ini.LeggiChiave(chRemoteHost, "Server")
                .WatchTime = ini.LeggiChiave(chWatchTime, 30)
                .Delay = ini.LeggiChiave(chDelay, 0)
                .BaudRate = ini.LeggiChiave(chBaudRate, CInt(BaudRateEnum.B38400))
                .DataBits = ini.LeggiChiave(chDataBits, 8)
                .StopBits = CType(ini.LeggiChiave(chStopBits, CInt(StopBitEnum.One)), StopBitEnum)
                .Parity = CType(ini.LeggiChiave(chParity, CInt(ParityEnum.None)), ParityEnum)
                .PortaCOM = ini.LeggiChiave(chCOMPort, 1)
                .ReadIntervalTimeout = ini.LeggiChiave(chReadIntervalTimeout, .ReadIntervalTimeout)
                .Description = ini.LeggiChiave(chDesc, "")

                ' No devices have been added yet, so this only stores the state and raises
                ' StatusChanged.
                .Status = StatoEnum.Disconnesso
            End With
            Return conn
        End If
    End Function

#End Region

#Region "Messaggi log"

    Private Sub dataLog(bytes() As Byte, send As Boolean, isASCII As Boolean)
        Dim str As String
        If isASCII Then
            ' Non-ASCII frames are logged as hyphenated hex, e.g. bytes 1 and 163 give "01-A3".
            str = Text.Encoding.ASCII.GetString(bytes)
        Else
            str = BitConverter.ToString(bytes)
        End If
        dataLog(str, send)
    End Sub

    ''' <summary>
    ''' invia Log in formato valori esadecimali , separati da "-"
    ''' </summary>
    ''' <param name="str"></param>
    ''' <param name="send"></param>
    Private Sub dataLog(str As String, send As Boolean)
        Dim sd As String
        ' "=> " marks a sent frame, "<= " a received one.
        If send Then sd = "=> " Else sd = "<= "
        Logger.WriteDati(Risorse.TestiCommon.ConnessioneLog.FormatWith(Name, sd & str), True)
    End Sub

    Friend Function testoLog(disp As Dispositivo, msg As String) As String
        ' Without a device the text carries only the connection name; with one it also carries the
        ' device name.
        If disp Is Nothing Then
            Return Risorse.TestiCommon.ConnessioneLog.FormatWith(mName, msg)
        Else
            Return Risorse.TestiCommon.ConnessioneDispositivo.FormatWith(mName, disp.Name, msg)
        End If
    End Function

    Private Function testoLog(msg As String) As String
        Return testoLog(Nothing, msg)
    End Function

#End Region

End Class
End Namespace
