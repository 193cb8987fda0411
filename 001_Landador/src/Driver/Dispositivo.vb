' Models one device on a connection, holding its settings, its variables and its commands, the
' last two built from the loaded definition in the constructor. Online and Status drive two
' timers. When the device goes offline, a one-shot timer refreshes every command after WatchTime
' seconds. While it is connected, a repeating timer moves items stuck in Errore back to
' Disconnesso. Internal variables (Refresh, Disabled, four counters) are published as tags and
' written back through WriteVarInternal. Events and timer ticks are marshalled to Target's thread
' when one is set. Settings persist to INI sections keyed by connection and device index.
Imports System.ComponentModel
Imports System.IO
Imports System.Threading
Imports System.Xml.Serialization
Imports Landador.Configurazione
Imports Landador.WelroFen
Imports Landador.Risorse

Namespace Driver

    Public Class Dispositivo
        Implements INotifyPropertyChanged
        Implements IParentObject


        ''' <summary>
        ''' The constructor reads the command and variable definitions from this object's Config, so
        ''' it must be loaded first.
        ''' </summary>
        Private ReadOnly Property LandadorApplication As LandadorApplication
            Get
                Return Landador.modMain.LandadorApplication
            End Get
        End Property

        Private ReadOnly Property Logger As WelroFen.Log
            Get
                Return Landador.modMain.LandadorApplication.Logger
            End Get
        End Property

#Region " Public Const "

        ''' <summary>
        ''' Allowed ranges, exposed for callers to validate input; the setters in this class store
        ''' values as given.
        ''' </summary>
        Public Const IndirizzoMin As Integer = 0
        Public Const IndirizzoMax As Integer = 127

        Public Const RetryMin As Integer = 0
        Public Const RetryMax As Integer = 8

        Public Const TimeoutMin As Integer = 0
        Public Const TimeoutMax As Integer = 32000

        ''' <summary>
        ''' WatchTime is in seconds and is multiplied by 1000 for the timer intervals, so 1..600
        ''' spans 1 s to 10 min.
        ''' </summary>
        Public Const WatchTimeMin As Integer = 1
        Public Const WatchTimeMax As Integer = 600

        Public Const MaxByteDataMin As Integer = 2
        Public Const MaxByteDataMax As Integer = 250

#End Region

        ''' <summary>
        ''' Prefix for the internal variable names, giving for example "Property.Refresh".
        ''' </summary>
        Public Const PROP As String = "Property"

#Region " Private Member "

        Private mName As String
        Private mIndirizzo As Integer
        Private mIndirizzoGruppo As Integer
        ''' <summary>
        ''' These defaults match the fallbacks used by ReadFromIni (3 retries, 1000 timeout, 30 s
        ''' watch time).
        ''' </summary>
        Private mRetries As Integer = 3
        Private mTimeout As Integer = 1000
        Private mWatchTime As Integer = 30
        Private mAttivo As Boolean

        Private mDescription As String = String.Empty

        ''' <summary>
        ''' The collection is created with this device as its owner.
        ''' </summary>
        Private mVariabili As New Variabili(Me)

        ''' <summary>
        ''' Set True in the constructor and by the presence timer; the Online setter is the only
        ''' place that sets it False.
        ''' </summary>
        Private mOnline As Boolean

        Private mStato As StatoEnum

        ''' <summary>
        ''' ItemID, Index, AddTags and testoLog all depend on this reference.
        ''' </summary>
        Private mParent As Connessione

#End Region

#Region " Events "

        Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' With a Target, BeginInvoke posts the event's backing delegate to Target's thread and
        ''' returns without waiting for the handlers.
        ''' </summary>
        Private Sub OnNotifyPropertyChanged(ByVal info As String)
            Dim args As New PropertyChangedEventArgs(info)
            If Target Is Nothing Then
                RaiseEvent PropertyChanged(Me, args)
            Else
                Target.BeginInvoke(PropertyChangedEvent, New Object() {Me, args})
            End If
        End Sub

#End Region

#Region " Table synchronization "

        Public Event VarChanged(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' Friend, so other driver classes can raise it; the thread marshalling is the same as for
        ''' PropertyChanged.
        ''' </summary>
        Friend Sub OnVarChanged()
            Dim args As New EventArgs()
            If Target Is Nothing Then
                RaiseEvent VarChanged(Me, args)
            Else
                Target.BeginInvoke(VarChangedEvent, New Object() {Me, args})
            End If
        End Sub

        Public Event AttivoChanged(ByVal sender As Object, ByVal e As EventArgs)
        ''' <summary>
        ''' Raised at the end of every Attivo assignment, even when the value has not changed.
        ''' </summary>
        Friend Sub OnAttivoChanged()
            Dim args As New EventArgs()
            If Target Is Nothing Then
                RaiseEvent AttivoChanged(Me, args)
            Else
                Target.BeginInvoke(AttivoChangedEvent, New Object() {Me, args})
            End If
        End Sub

#End Region

        ''' <summary>
        ''' Matches on Name, whereas GetVariabile matches on Key; the scan is linear and stops at
        ''' the first match.
        ''' </summary>
        Public Function IsPresent(ByVal name As String) As Boolean
            For Each var As Variabile In Variabili
                If var.Name = name Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Ricerca una variabile di questo dispositivo.
        ''' </summary>
        ''' <param name="id">Solo la chiave della variabile.</param>
        Public Function GetVariabile(ByVal id As String) As Variabile
            ' Returns the first variable whose Key equals id, or Nothing when none does.
            For Each var As Variabile In mVariabili
                If var.Key = id Then
                    Return var
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Delegates to each Command; called by the presence timer and by a True write to the
        ''' Refresh internal variable.
        ''' </summary>
        Public Sub Refresh()
            For Each c As Command In Comandi
                c.Refresh()
            Next
        End Sub

        ''' <summary>
        ''' For example, a parent ItemID "Conn1" and name "Disp2" give "Conn1.Disp2"; a detached
        ''' device gives an empty string.
        ''' </summary>
        Public ReadOnly Property ItemID As String Implements IParentObject.ItemID
            Get
                If mParent Is Nothing Then Return String.Empty
                Return mParent.ItemID & "." & mName
            End Get
        End Property

#Region " Names "

        ' Costanti per i canali della tabella
        Private Const chName As String = "Name"
        ''' <summary>
        ''' WriteToIni and ReadFromIni share these key names, so renaming one makes existing files
        ''' unreadable for that setting.
        ''' </summary>
        Private Const chAddress As String = "Address"
        Private Const chGroupAddress As String = "GroupAddress"
        Private Const chRetries As String = "Retries"
        Private Const chTimeout As String = "Timeout"
        Private Const chWatchTime As String = "WatchTime"
        Private Const chActive As String = "Active"
        Private Const chDesc As String = "Desc"

#End Region

#Region " Timer "

        ''' <summary>
        ''' One-shot timer, started when Online is set False.
        ''' </summary>
        Private WithEvents mTmrPresenza As New System.Timers.Timer

        ''' <summary>
        ''' Repeating timer, which runs only while Status is Connesso.
        ''' </summary>
        Private WithEvents mTmrPresenzaVar As New System.Timers.Timer

        ''' <summary>
        ''' Every entry is published with Good quality whenever AddTags runs, independent of the
        ''' device state.
        ''' </summary>
        Private mVariabiliInterne As New List(Of VarInternal)

        Private mVariableRefresh As VarInternal
        Private mVariableReadRequests As VarInternal
        Private mVariableReadErrors As VarInternal
        Private mVariableWriteRequests As VarInternal
        Private mVariableWriteErrors As VarInternal

        Private mVariableDisabled As VarInternal

        ''' <summary>
        ''' Once Target is set, the timer already raises Elapsed through SynchronizingObject; this
        ''' check re-posts any tick that still arrives on another thread.
        ''' </summary>
        Private Sub m_tmrPresenzaVar_Timer(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles mTmrPresenzaVar.Elapsed
            If mTarget IsNot Nothing AndAlso mTarget.InvokeRequired Then
                Dim del As New System.Timers.ElapsedEventHandler(AddressOf m_tmrPresenzaVar_Timer)
                mTarget.BeginInvoke(del, New Object() {source, e})
            Else
                ' Questo timer entra ad intervalli periodici (mWatchtime) cambiando, se in errore, 
                ' lo stato della variabile ad Offline. Questo permette in pratica l'aggiornamento
                ' periodico delle variabili in errore.
                Dim tmpVar As Variabile
                For Each tmpVar In Variabili
                    If tmpVar.Status = StatoEnum.Errore Then
                        tmpVar.Status = StatoEnum.Disconnesso
                    End If
                Next

                Dim c As Command
                For Each c In Comandi
                    If c.Stato = StatoEnum.Errore Then
                        c.ImpostaStato(StatoEnum.Disconnesso)
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Sets mOnline directly rather than through Online, so no reset of Errore states happens
        ''' here; AutoReset False means the timer does not fire again until Online is set False once
        ''' more.
        ''' </summary>
        Private Sub m_tmrPresenza_Timer(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles mTmrPresenza.Elapsed
            If mTarget IsNot Nothing AndAlso mTarget.InvokeRequired Then
                Dim del As New System.Timers.ElapsedEventHandler(AddressOf m_tmrPresenza_Timer)
                mTarget.BeginInvoke(del, New Object() {source, e})
            Else
                Refresh()
                mOnline = True
            End If
        End Sub

#End Region

#Region " Property "

        Public Property Name As String
            Get
                Return mName
            End Get
            Set(ByVal value As String)
                ' Removing before the assignment and adding after it brackets the rename, so tags
                ' are registered again once the new name is in place.
                RemoveTags()
                mName = value
                AddTags()
                OnNotifyPropertyChanged(chName)
            End Set
        End Property

        Public Property Indirizzo As Integer
            Get
                Return mIndirizzo
            End Get
            Set(ByVal value As Integer)
                mIndirizzo = value
            End Set
        End Property

        Public Property IndirizzoGruppo As Integer
            Get
                Return mIndirizzoGruppo
            End Get
            Set(ByVal value As Integer)
                mIndirizzoGruppo = value
            End Set
        End Property
        Public Property Retries As Integer
            Get
                Return mRetries
            End Get
            Set(ByVal value As Integer)
                mRetries = value
            End Set
        End Property
        Public Property Timeout As Integer
            Get
                Return mTimeout
            End Get
            Set(ByVal value As Integer)
                mTimeout = value
            End Set
        End Property

        ''' <summary>
        ''' A new value only takes effect the next time a timer is started, because the intervals
        ''' are read in the Online and Status setters.
        ''' </summary>
        Public Property WatchTime As Integer
            Get
                Return mWatchTime
            End Get
            Set(ByVal value As Integer)
                mWatchTime = value
            End Set
        End Property

        Public Property Attivo As Boolean
            Get
                Return mAttivo
            End Get
            Set(ByVal value As Boolean)
                ' Disabling forces every variable and command to Disconnesso; enabling leaves
                ' their states untouched for the next read.
                mAttivo = value
                ' Se il device deve essere disabilitato allora le sue variabili passano
                ' in stato Offline
                If Not value Then
                    For Each tmpVar In Variabili
                        tmpVar.Status = StatoEnum.Disconnesso
                    Next
                    For Each c In Comandi
                        c.ImpostaStato(StatoEnum.Disconnesso)
                    Next

                End If

                ' The Disabled tag holds the inverse, so Attivo False publishes True; a write to
                ' that tag comes back here through WriteVarInternal.
                mVariableDisabled.Value = Not value

                OnAttivoChanged()
            End Set
        End Property

        Public Property Description As String
            Get
                Return mDescription
            End Get
            Set(ByVal value As String)

                mDescription = value

            End Set
        End Property

        ' Proprieta' che gestisce il metodo Invoke per sincronizzare il thread della 
        ' periferica col thread del form principale.
        ' ***************************************************************************
        <XmlIgnore()> Public Property Target() As ISynchronizeInvoke
            Get
                Return mTarget
            End Get
            Set(ByVal value As ISynchronizeInvoke)
                ' Both timers get Target as SynchronizingObject so their Elapsed handlers run on
                ' its thread; Nothing lets them fire on a pool thread again.
                mTarget = value

                mTmrPresenza.SynchronizingObject = mTarget
                mTmrPresenzaVar.SynchronizingObject = mTarget
            End Set
        End Property
        Private mTarget As ISynchronizeInvoke


        ' Riferimento alla connessione a cui appartiene il
        ' dispositivo
        ' *************************************************
        <XmlIgnore()> Public Property Connessione() As Connessione
            Get
                Return (mParent)

            End Get
            Set(ByVal Value As Connessione)

                ' This only stores the reference; adding the device to the connection's
                ' Dispositivi list is done elsewhere.
                mParent = Value

            End Set
        End Property

        ' Proprieta' che gestisce la presenza del dispositivo nella rete
        ' ***************************************************************
        <XmlIgnore()> Public Property Online As Boolean
            Get
                Return mOnline
            End Get
            Set(ByVal Value As Boolean)
                ' Going online stops the pending one-shot refresh and moves only items in Errore
                ' to Disconnesso, so they are polled again.
                If Value Then
                    mOnline = True
                    mTmrPresenza.Stop()
                    ' Se il device diventa online allora le sue variabili passano
                    ' in stato di connessione. Se invece non lo diventa restano
                    ' in uno stato di errore...
                    Dim tmpVar As Variabile
                    For Each tmpVar In Variabili
                        If tmpVar.Status = StatoEnum.Errore Then
                            tmpVar.Status = StatoEnum.Disconnesso
                        End If
                    Next

                    ' Anche tutti i comandi possono essere posti in stato 
                    ' 'disconnesso'
                    Dim c As Command
                    For Each c In Comandi

                        If c.Stato = StatoEnum.Errore Then
                            c.ImpostaStato(StatoEnum.Disconnesso)
                        End If
                    Next
                Else
                    mOnline = False
                    ' For example, WatchTime 30 gives a 30000 ms wait before the one-shot refresh.
                    mTmrPresenza.Interval = mWatchTime * 1000
                    mTmrPresenza.Start()
                    ' Arriva l'allarme di errore di comunicazione scrivo il messaggio
                    ' nel log di sistema e invio il messaggio di cambio stato alla variabile e
                    ' ai comandi.
                    Logger.WriteTrace(testoLog(TestiCommon.Offline), True)

                End If
            End Set
        End Property

        ' Proprieta' che gestisce lo stato del dispositivo
        ' *************************************************
        <XmlIgnore()> Public Property Status() As StatoEnum
            Get
                Return (mStato)
            End Get
            Set(ByVal Value As StatoEnum)
                ' Disconnesso and Indefinito are copied to every variable; Connesso leaves
                ' variable states to the driver.
                If Value = StatoEnum.Disconnesso OrElse Value = StatoEnum.Indefinito Then
                    ' Se lo stato e' disconnesso o e nullo, lo diventano
                    ' anche tutte le variabili del dispositivo
                    Dim tmpVar As Variabile
                    For Each tmpVar In Variabili
                        tmpVar.Status = Value
                    Next
                ElseIf Value = StatoEnum.Errore Then
                    ' Lo stato delle variabili viene posto a NULL, questo perche'
                    ' in caso di errore il driver si fa carico esplicitamente 
                    ' di andare a impostare un preciso stato per ogni variabili,
                    ' ne' viene utilizzato il riferimento StatoDispositivo
                    Dim tmpVar As Variabile
                    For Each tmpVar In Variabili
                        ' Nell'assegnazione di stato si fa in modo che il cambio di stato
                        ' sia comunicato sempre..
                        tmpVar.Status = StatoEnum.Indefinito
                    Next
                End If

                ' The cascades and timer handling run on every assignment, even when Value equals
                ' the current state; only the notification depends on a change.
                If Value = StatoEnum.Connesso Then
                    ' Faccio partire il tmrPresenza se non e' in servizio
                    ' Il timer viene settato leggermente neto per fare in modo che
                    ' questo scatti dopo che il refreshGroup ha interrogato i dispositivi 
                    If Not mTmrPresenzaVar.Enabled Then
                        ' For example, WatchTime 30 gives a 30000 ms period; an already running
                        ' timer keeps its old period.
                        mTmrPresenzaVar.Interval = mWatchTime * 1000
                        mTmrPresenzaVar.Start()
                    End If
                Else
                    ' Lo fermo
                    mTmrPresenzaVar.Stop()
                End If

                ' Se lo stato e' mutato notifico il nuovo stato
                If Value <> mStato Then
                    mStato = Value
                    OnNotifyPropertyChanged("Status")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Writing the Friend field directly skips the update of the internal variable; use the
        ''' property to keep the tag in step.
        ''' </summary>
        Friend mCounterReadRequests As UInt32
        <XmlIgnore()> Public Property CounterReadRequests() As UInt32
            Get
                Return (mCounterReadRequests)
            End Get
            Set(ByVal Value As UInt32)
                ' The tag is written only on a change, so assigning the same count twice publishes
                ' once.
                If Value <> mCounterReadRequests Then
                    mCounterReadRequests = Value
                    mVariableReadRequests.Value = mCounterReadRequests
                End If
            End Set
        End Property


        Friend mCounterReadErrors As UInt32

        <XmlIgnore()> Public Property CounterReadErrors() As UInt32
            Get
                Return (mCounterReadErrors)
            End Get
            Set(ByVal Value As UInt32)
                If Value <> mCounterReadErrors Then
                    mCounterReadErrors = Value
                    mVariableReadErrors.Value = mCounterReadErrors
                End If
            End Set
        End Property


        Friend mCounterWriteRequests As UInt32
        <XmlIgnore()> Public Property CounterWriteRequests() As UInt32
            Get
                Return (mCounterWriteRequests)
            End Get
            Set(ByVal Value As UInt32)
                If Value <> mCounterWriteRequests Then
                    mCounterWriteRequests = Value
                    mVariableWriteRequests.Value = mCounterWriteRequests
                End If
            End Set
        End Property


        Friend mCounterWriteErrors As UInt32
        <XmlIgnore()> Public Property CounterWriteErrors() As UInt32
            Get
                Return (mCounterWriteErrors)
            End Get
            Set(ByVal Value As UInt32)
                If Value <> mCounterWriteErrors Then
                    mCounterWriteErrors = Value
                    mVariableWriteErrors.Value = mCounterWriteErrors
                End If
            End Set
        End Property

        Public Sub ResetCounter()
            ' Goes through the properties so the counter tags drop to zero as well, except those
            ' already at zero.
            CounterReadRequests = 0 : CounterReadErrors = 0 : CounterWriteRequests = 0 : CounterWriteErrors = 0
        End Sub

#End Region

#Region " Variabile "

        ' Variabili presenti.
        <XmlIgnore()> Public ReadOnly Property Variabili As Variabili
            Get
                Return mVariabili
            End Get
        End Property

#End Region
        ' Ritorna l'indice della variabili all'interno della propria collection.
        ' Se il dev non ha parent ritorna -1.
        Public ReadOnly Property Index As Integer
            Get
                ' The position comes from the parent's Dispositivi list, so it shifts when earlier
                ' devices are removed.
                If Connessione Is Nothing Then Return -1
                Return mParent.Dispositivi.IndexOf(Me)
            End Get
        End Property

        Public Sub New()
            ' The internal variables must exist before anything sets Attivo, whose setter writes
            ' mVariableDisabled.
            mVariableRefresh = New VarInternal(PROP & ".Refresh", String.Empty, True, False, Me)
            mVariableReadRequests = New VarInternal(PROP & ".ReadRequests", String.Empty, False, UInt32.MinValue, Me)
            mVariableReadErrors = New VarInternal(PROP & ".ReadErrors", String.Empty, False, UInt32.MinValue, Me)
            mVariableWriteRequests = New VarInternal(PROP & ".WriteRequests", String.Empty, False, UInt32.MinValue, Me)
            mVariableWriteErrors = New VarInternal(PROP & ".WriteErrors", String.Empty, False, UInt32.MinValue, Me)
            mVariableDisabled = New VarInternal(PROP & ".Disabled", String.Empty, True, False, Me)

            mVariabiliInterne.Add(mVariableRefresh)
            mVariabiliInterne.Add(mVariableReadRequests)
            mVariabiliInterne.Add(mVariableReadErrors)
            mVariabiliInterne.Add(mVariableWriteRequests)
            mVariabiliInterne.Add(mVariableWriteErrors)
            mVariabiliInterne.Add(mVariableDisabled)


            ' Si imposta on line, in modo da fare in modo che
            ' se ci sono errori di comunicazione viene prodotto
            ' il messaggio di allarme
            mOnline = True

            ' Il timer della presenza, ad ogni scatto, manda in
            ' refresh le variabili.
            mTmrPresenza.AutoReset = False

            ' il timer di presenza per lo stato delle variabili viene settato con periodicita'
            ' intera di watchTime settato
            mTmrPresenzaVar.AutoReset = True

            ' In fase di creazione di un nuovo dispositivo
            ' lo stato non puo' che essere disconnesso...
            Status = StatoEnum.Disconnesso

            ' Every device gets one Command per definition row and one Variabile per definition
            ' row, so LandadorApplication.Config must be loaded before any Dispositivo is created.
            For Each defCmd As DefinitionDS.ComandiRow In LandadorApplication.Config.Definition.Comandi
                mComandi.Add(New Command(defCmd))
            Next

            For Each defVar As DefinitionDS.VariabiliRow In LandadorApplication.Config.Definition.Variabili
                Dim var As New Variabile(defVar)
                ' The owner is assigned before Add, so the variable already knows its device when
                ' it enters the collection.
                var.Dispositivo = Me
                Variabili.Add(var)
            Next


        End Sub

        Public Overrides Function ToString() As String
            ' The list and display text is the device name, which is Nothing until a name is
            ' assigned.
            Return mName
        End Function

        Public ReadOnly Property VariableRefresh As VarInternal
            Get
                Return mVariableRefresh
            End Get
        End Property


#Region " Comando "

        Private mComandi As New List(Of Command)

        <XmlIgnore()> Public ReadOnly Property Comandi As List(Of Command)
            Get
                Return mComandi
            End Get
        End Property

#End Region

        Friend Sub AddTags()
            If mParent Is Nothing Then Exit Sub

            For Each tag In mVariabiliInterne
                ' Internal tags always start as Good, while active variables start as NotConnected
                ' until their first update; inactive variables get no tag.
                LandadorApplicationOpc.AddTag(tag, Quality.Good)
            Next

            For Each var In mVariabili
                If var.Attivo Then
                    LandadorApplicationOpc.AddTag(var, Quality.NotConnected)
                End If

            Next
        End Sub

        ''' <summary>
        ''' Overridable so derived devices can remove extra tags; it mirrors AddTags, removing only
        ''' variables whose Attivo is currently True.
        ''' </summary>
        Friend Overridable Sub RemoveTags()
            For Each tag In mVariabiliInterne
                LandadorApplicationOpc.RemoveTag(tag, Quality.Good)
            Next

            For Each var In mVariabili
                If var.Attivo Then
                    LandadorApplicationOpc.RemoveTag(var, Quality.Good)
                End If
            Next
        End Sub

        Public Sub UpdateVarOPC(ByVal c As Command)
            ' Commands whose Update flag is False leave their variables untouched.
            If Not c.Update Then Exit Sub

            For Each var In mVariabili
                If var.IDComando = c.ID Then
                    ' A connected command makes each bound variable (matched by IDComando) read
                    ' its new value; any other state is copied to those variables as their status.
                    If c.Stato = StatoEnum.Connesso Then
                        var.UpdateValue()
                    Else
                        var.Status = c.Stato
                    End If
                End If
            Next

        End Sub

        Friend Overridable Function WriteVarInternal(ByVal var As VarInternal, ByRef newVal As Object) As Boolean
            ' Refresh acts as a momentary button: a True write runs Refresh, then both the stored
            ' value and newVal are forced back to False so the tag reads False afterwards.
            If var Is mVariableRefresh Then
                Dim tmpBool As Boolean
                Try
                    tmpBool = CBool(newVal)
                Catch ex As Exception
                    ' A value that cannot convert counts as False and triggers no refresh.
                    tmpBool = False
                End Try

                If tmpBool Then
                    'apply refresh
                    Refresh()
                End If

                var.Value = False
                newVal = False
            End If

            If var Is mVariableDisabled Then
                Dim tmpBool As Boolean
                Try
                    tmpBool = CBool(newVal)
                Catch ex As Exception
                    ' Here an unconvertible value counts as True, which disables the device.
                    tmpBool = True
                End Try

                Attivo = Not tmpBool
            End If

            ' Writes to any internal variable are accepted, including the counters, which this
            ' method leaves unchanged.
            Return True
        End Function
        ''' <summary>
        ''' The interface entry forwards to the Overridable method so derived classes can change how
        ''' writes are handled.
        ''' </summary>
        Private Function IParentObject_WriteVarInternal(ByVal var As VarInternal, ByRef newVal As Object) As Boolean Implements IParentObject.WriteVarInternal
            Return WriteVarInternal(var, newVal)
        End Function


        ' Scrive le proprie caratteristiche nella sezione
        ' correntemente selezionata del file "Config.ini"
        Public Sub WriteToIni(ByVal ini As INI, ByVal iConn As Integer, ByVal iDisp As Integer)
            If ini Is Nothing Then Exit Sub

            Dim OldSection As String

            OldSection = ini.Sezione
            ' Me.GetType uses the runtime type while ReadFromIni always uses Dispositivo, so both
            ' reach the same section only for plain Dispositivo objects; for example iConn 2 and
            ' iDisp 5 give "Dispositivo2-5".
            ini.Sezione = Me.GetType.Name & CStr(iConn) & "-" & CStr(iDisp)

            ini.ScriviChiave(chName, Name)
            ini.ScriviChiave(chAddress, mIndirizzo)
            ini.ScriviChiave(chGroupAddress, mIndirizzoGruppo)
            ini.ScriviChiave(chRetries, mRetries)
            ini.ScriviChiave(chTimeout, mTimeout)
            ini.ScriviChiave(chWatchTime, mWatchTime)
            ini.ScriviChiave(chActive, mAttivo)
            ini.ScriviChiave(chDesc, mDescription)
            ' NumVar is written for other readers; ReadFromIni does not read it.
            ini.ScriviChiave("NumVar", Variabili.Count)

            ' The caller's section is restored, so this can run in the middle of writing another
            ' section.
            ini.Sezione = OldSection
        End Sub

        ' Legge i propri parametri dalla sezione del file
        ' "Config.ini" correntemente selezionata
        ' ****************************************************************
        Public Shared Function ReadFromIni(ByVal ini As INI, ByVal iConn As Integer, ByVal iDisp As Integer) As Dispositivo
            If ini Is Nothing Then Return Nothing

            ' Unlike WriteToIni, the previous section is not restored, so the INI stays on this
            ' device's section afterwards.
            ini.Sezione = GetType(Dispositivo).Name & CStr(iConn) & "-" & CStr(iDisp)

            Dim Dev As New Dispositivo

            ' A missing name falls back to "Disp" followed by a new ID from DriverCommon.
            Dev.Name = ini.LeggiChiave(chName, "Disp" & DriverCommon.GetID())
            Dev.Indirizzo = ini.LeggiChiave(chAddress, 1)
            Dev.IndirizzoGruppo = ini.LeggiChiave(chGroupAddress, 1)
            Dev.Retries = ini.LeggiChiave(chRetries, 3)
            Dev.Timeout = ini.LeggiChiave(chTimeout, 1000)
            Dev.WatchTime = ini.LeggiChiave(chWatchTime, 30)
            ' Going through Attivo runs its cascade and raises AttivoChanged directly, since no
            ' Target is set yet.
            Dev.Attivo = ini.LeggiChiave(chActive, True)
            Dev.Description = ini.LeggiChiave(chDesc, "")
            Dev.Status = StatoEnum.Disconnesso

            Return (Dev)
        End Function


        Public Function DeepClone() As Dispositivo
            Dim ms As New MemoryStream
            ' XmlSerializer copies only public read/write properties without XmlIgnore (Name,
            ' Indirizzo, IndirizzoGruppo, Retries, Timeout, WatchTime, Attivo, Description), so
            ' the clone has no Connessione, no Target, default counters, and the commands and
            ' variables built by its own constructor.
            Dim formatter As New XmlSerializer(Me.GetType())

            formatter.Serialize(ms, Me)
            ms.Position = 0
            Return DirectCast(formatter.Deserialize(ms), Dispositivo)
        End Function

#Region "Log"
        Friend Function testoLog(ByVal msg As String) As String
            ' Delegates to the parent connection, which needs this device to build the text.
            Return mParent.testoLog(Me, msg)
        End Function
#End Region

    End Class
End Namespace
