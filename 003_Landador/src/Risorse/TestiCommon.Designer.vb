Option Strict On
Option Explicit On

Imports System

Namespace Risorse
    
    '''<summary>
    '''  Classe di risorse fortemente tipizzata per la ricerca di stringhe localizzate e così via.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Class TestiCommon
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Restituisce l'istanza di ResourceManager nella cache utilizzata da questa classe.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Landador.TestiCommon", GetType(TestiCommon).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Esegue l'override della proprietà CurrentUICulture del thread corrente per tutte le
        '''  ricerche di risorse eseguite utilizzando questa classe di risorse fortemente tipizzata.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a About.
        '''</summary>
        Public Shared ReadOnly Property About() As String
            Get
                Return ResourceManager.GetString("About", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiungi almeno un dispositivo.
        '''</summary>
        Public Shared ReadOnly Property AggiungiDispositivo1() As String
            Get
                Return ResourceManager.GetString("AggiungiDispositivo1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a INFO: Applicazione Avviata.
        '''</summary>
        Public Shared ReadOnly Property ApplicationStarted() As String
            Get
                Return ResourceManager.GetString("ApplicationStarted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a INFO: Applicazione Fermata.
        '''</summary>
        Public Shared ReadOnly Property ApplicationStopped() As String
            Get
                Return ResourceManager.GetString("ApplicationStopped", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiornamento: applicazione aggiornata correttamente.
        '''Premere riavvia.
        '''</summary>
        Public Shared ReadOnly Property ApplicazioneAggiornata() As String
            Get
                Return ResourceManager.GetString("ApplicazioneAggiornata", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a S48: Scaling Error.
        '''</summary>
        Public Shared ReadOnly Property BadScaling() As String
            Get
                Return ResourceManager.GetString("BadScaling", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Base: {0:d3}.
        '''</summary>
        Public Shared ReadOnly Property Base() As String
            Get
                Return ResourceManager.GetString("Base", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a closedChannelMsg.
        '''</summary>
        Public Shared ReadOnly Property ClosedServerChannel() As String
            Get
                Return ResourceManager.GetString("ClosedServerChannel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Write var: {0}.
        '''</summary>
        Public Shared ReadOnly Property CmdWriteVar() As String
            Get
                Return ResourceManager.GetString("CmdWriteVar", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a S48: Errore Crc.
        '''</summary>
        Public Shared ReadOnly Property ComErrorCRC() As String
            Get
                Return ResourceManager.GetString("ComErrorCRC", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a S48: Errore Header.
        '''</summary>
        Public Shared ReadOnly Property ComErrorHeader() As String
            Get
                Return ResourceManager.GetString("ComErrorHeader", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a S48: Errore Byte Eccedente.
        '''</summary>
        Public Shared ReadOnly Property ComErrorPochiByte() As String
            Get
                Return ResourceManager.GetString("ComErrorPochiByte", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a S48: Errore Terminatore.
        '''</summary>
        Public Shared ReadOnly Property ComErrorTerminator() As String
            Get
                Return ResourceManager.GetString("ComErrorTerminator", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Comm state: CLOSED.
        '''</summary>
        Public Shared ReadOnly Property CommunicationStateClosed() As String
            Get
                Return ResourceManager.GetString("CommunicationStateClosed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Comm state: CLOSING.
        '''</summary>
        Public Shared ReadOnly Property CommunicationStateClosing() As String
            Get
                Return ResourceManager.GetString("CommunicationStateClosing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Comm state: CREATED.
        '''</summary>
        Public Shared ReadOnly Property CommunicationStateCreated() As String
            Get
                Return ResourceManager.GetString("CommunicationStateCreated", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Comm state: FAULTED.
        '''</summary>
        Public Shared ReadOnly Property CommunicationStateFaulted() As String
            Get
                Return ResourceManager.GetString("CommunicationStateFaulted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Comm state: OPENED.
        '''</summary>
        Public Shared ReadOnly Property CommunicationStateOpened() As String
            Get
                Return ResourceManager.GetString("CommunicationStateOpened", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Comm state: OPENING.
        '''</summary>
        Public Shared ReadOnly Property CommunicationStateOpening() As String
            Get
                Return ResourceManager.GetString("CommunicationStateOpening", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a INFO: Stopping application.
        '''</summary>
        Public Shared ReadOnly Property CommunicationStopping() As String
            Get
                Return ResourceManager.GetString("CommunicationStopping", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a &lt;Conf. Nuova&gt;.
        '''</summary>
        Public Shared ReadOnly Property ConfNuova() As String
            Get
                Return ResourceManager.GetString("ConfNuova", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Connect end.
        '''</summary>
        Public Shared ReadOnly Property ConnectEnd() As String
            Get
                Return ResourceManager.GetString("ConnectEnd", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Start connection...
        '''</summary>
        Public Shared ReadOnly Property ConnectInit() As String
            Get
                Return ResourceManager.GetString("ConnectInit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a 
        '''Cannot connect to database. Check Connection string.
        '''</summary>
        Public Shared ReadOnly Property ConnectionError() As String
            Get
                Return ResourceManager.GetString("ConnectionError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a INFO: Connessione Client   (nr. {0} ).
        '''</summary>
        Public Shared ReadOnly Property ConnessioneClient() As String
            Get
                Return ResourceManager.GetString("ConnessioneClient", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a INFO: Connessione con dispositivo {0} <={1}=> Server.
        '''</summary>
        Public Shared ReadOnly Property ConnessioneDispositivo() As String
            Get
                Return ResourceManager.GetString("ConnessioneDispositivo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a INFO: Connessione   ( {0} )  <=> Server... Ok.
        '''</summary>
        Public Shared ReadOnly Property ConnessioneLog() As String
            Get
                Return ResourceManager.GetString("ConnessioneLog", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Modem: disconnected.
        '''</summary>
        Public Shared ReadOnly Property ConnessioneModemDisconnected() As String
            Get
                Return ResourceManager.GetString("ConnessioneModemDisconnected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Connessione al server remoto terminata...
        '''</summary>
        Public Shared ReadOnly Property ConnessioneTimeOut() As String
            Get
                Return ResourceManager.GetString("ConnessioneTimeOut", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a 
        '''Timeout Connessione al server remoto terminata........!!!!!.
        '''</summary>
        Public Shared ReadOnly Property ConnessioneTimeOut2() As String
            Get
                Return ResourceManager.GetString("ConnessioneTimeOut2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a watchtime.
        '''</summary>
        Public Shared ReadOnly Property ConnessioneWatchTime() As String
            Get
                Return ResourceManager.GetString("ConnessioneWatchTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Connetti.
        '''</summary>
        Public Shared ReadOnly Property Connetti() As String
            Get
                Return ResourceManager.GetString("Connetti", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiornamento: ricerca aggiornamenti in corso...
        '''In attesa di nuovi aggiornamenti.
        '''</summary>
        Public Shared ReadOnly Property ControlloAggiornamentiInCorso() As String
            Get
                Return ResourceManager.GetString("ControlloAggiornamentiInCorso", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a S48: Check Lunghezza.
        '''</summary>
        Public Shared ReadOnly Property ControlloLunghezza() As String
            Get
                Return ResourceManager.GetString("ControlloLunghezza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Immettere il nome di una cartella per il file di polling.
        '''</summary>
        Public Shared ReadOnly Property CreareCartella() As String
            Get
                Return ResourceManager.GetString("CreareCartella", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Per importare delle variabili occorre creare prima una connessione.
        '''</summary>
        Public Shared ReadOnly Property CrearePrimaUnaConnessione() As String
            Get
                Return ResourceManager.GetString("CrearePrimaUnaConnessione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPC write error.
        '''</summary>
        Public Shared ReadOnly Property DataError() As String
            Get
                Return ResourceManager.GetString("DataError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Disattivo.
        '''</summary>
        Public Shared ReadOnly Property Disattivo() As String
            Get
                Return ResourceManager.GetString("Disattivo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Disconnetti.
        '''</summary>
        Public Shared ReadOnly Property Disconnect() As String
            Get
                Return ResourceManager.GetString("Disconnect", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Disconnession request.
        '''</summary>
        Public Shared ReadOnly Property DisconnectionRequest() As String
            Get
                Return ResourceManager.GetString("DisconnectionRequest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a INFO: Disconnessione Client   (nr. {0} ).
        '''</summary>
        Public Shared ReadOnly Property DisconnessioneClient() As String
            Get
                Return ResourceManager.GetString("DisconnessioneClient", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Dispositivo sconnesso: {0}.
        '''</summary>
        Public Shared ReadOnly Property Dispositivo() As String
            Get
                Return ResourceManager.GetString("Dispositivo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Dispositivo:   ( {0} )  sconnesso.
        '''</summary>
        Public Shared ReadOnly Property DispositivoLog() As String
            Get
                Return ResourceManager.GetString("DispositivoLog", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a enable refresh time.
        '''</summary>
        Public Shared ReadOnly Property EnableRefreshTime() As String
            Get
                Return ResourceManager.GetString("EnableRefreshTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Errore: 0.
        '''</summary>
        Public Shared ReadOnly Property Error0() As String
            Get
                Return ResourceManager.GetString("Error0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Codice Errore {0}.
        '''</summary>
        Public Shared ReadOnly Property ErrorCode() As String
            Get
                Return ResourceManager.GetString("ErrorCode", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Errore durante la cancellazione..
        '''</summary>
        Public Shared ReadOnly Property ErroreDelete() As String
            Get
                Return ResourceManager.GetString("ErroreDelete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ERROR: Error reading file.
        '''</summary>
        Public Shared ReadOnly Property ErrorReadFile() As String
            Get
                Return ResourceManager.GetString("ErrorReadFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Error writing file.
        '''</summary>
        Public Shared ReadOnly Property ErrorWriteFile() As String
            Get
                Return ResourceManager.GetString("ErrorWriteFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Esiste già una variabile non compatibile: {0}.
        '''</summary>
        Public Shared ReadOnly Property ExistVarNonComp() As String
            Get
                Return ResourceManager.GetString("ExistVarNonComp", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Cartella file polling non esistente.
        '''</summary>
        Public Shared ReadOnly Property FileModbusFolderNotExist() As String
            Get
                Return ResourceManager.GetString("FileModbusFolderNotExist", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a File non trovato..
        '''</summary>
        Public Shared ReadOnly Property FileNonTrovato() As String
            Get
                Return ResourceManager.GetString("FileNonTrovato", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a File not found.
        '''</summary>
        Public Shared ReadOnly Property FileNotFound() As String
            Get
                Return ResourceManager.GetString("FileNotFound", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a WARNING: firewall hasn&apos;t configured properly (missing ports {0}).
        '''</summary>
        Public Shared ReadOnly Property FirewallNoPorts() As String
            Get
                Return ResourceManager.GetString("FirewallNoPorts", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Immettere la cartella del file di polling.
        '''</summary>
        Public Shared ReadOnly Property FolderInitPolling() As String
            Get
                Return ResourceManager.GetString("FolderInitPolling", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Host remoto.
        '''</summary>
        Public Shared ReadOnly Property HostRemoto() As String
            Get
                Return ResourceManager.GetString("HostRemoto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Add.
        '''</summary>
        Public Shared ReadOnly Property ImportAdd() As String
            Get
                Return ResourceManager.GetString("ImportAdd", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Import terminato su {0} variabili.
        '''I simboli &apos;=&apos; indicano le variabili modificate in Add/Modify.
        '''.
        '''</summary>
        Public Shared ReadOnly Property ImportazioneFileOK() As String
            Get
                Return ResourceManager.GetString("ImportazioneFileOK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Import: la variabile {0} è già abilitata!.
        '''</summary>
        Public Shared ReadOnly Property ImportErrorActive() As String
            Get
                Return ResourceManager.GetString("ImportErrorActive", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Import: file CSV non valido.
        '''</summary>
        Public Shared ReadOnly Property ImportErrorCSV() As String
            Get
                Return ResourceManager.GetString("ImportErrorCSV", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Import: valore non valido per la variabile {0}.
        '''</summary>
        Public Shared ReadOnly Property ImportErrorIntValue() As String
            Get
                Return ResourceManager.GetString("ImportErrorIntValue", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Import: la variabile {0} è già presente ed è di tipo scalare non compatibile.
        '''</summary>
        Public Shared ReadOnly Property ImportErrorNotCompatible() As String
            Get
                Return ResourceManager.GetString("ImportErrorNotCompatible", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Import: numero di elementi insufficienti.
        '''</summary>
        Public Shared ReadOnly Property ImportErrorNum() As String
            Get
                Return ResourceManager.GetString("ImportErrorNum", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Modify.
        '''</summary>
        Public Shared ReadOnly Property ImportModify() As String
            Get
                Return ResourceManager.GetString("ImportModify", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Riga {0}.
        '''</summary>
        Public Shared ReadOnly Property ImportRow() As String
            Get
                Return ResourceManager.GetString("ImportRow", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Runtime: import variabili completato.
        '''</summary>
        Public Shared ReadOnly Property ImportVarsFine() As String
            Get
                Return ResourceManager.GetString("ImportVarsFine", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Import variabili.
        '''</summary>
        Public Shared ReadOnly Property ImportVarsInizio() As String
            Get
                Return ResourceManager.GetString("ImportVarsInizio", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile collegarsi al server...si consiglia di fermare il servizio prima di riavviare l&apos;applicazione.
        '''</summary>
        Public Shared ReadOnly Property ImpossibileCollegarsi() As String
            Get
                Return ResourceManager.GetString("ImpossibileCollegarsi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Indirizzo iniziale.
        '''</summary>
        Public Shared ReadOnly Property IndirizzoIniziale() As String
            Get
                Return ResourceManager.GetString("IndirizzoIniziale", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a init compleated.
        '''</summary>
        Public Shared ReadOnly Property InitCompleated() As String
            Get
                Return ResourceManager.GetString("InitCompleated", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Init connection ok.
        '''</summary>
        Public Shared ReadOnly Property InitConnectionOK() As String
            Get
                Return ResourceManager.GetString("InitConnectionOK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Init polling...
        '''</summary>
        Public Shared ReadOnly Property InitPolling() As String
            Get
                Return ResourceManager.GetString("InitPolling", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Init polling...
        '''</summary>
        Public Shared ReadOnly Property InitPolling2() As String
            Get
                Return ResourceManager.GetString("InitPolling2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a INFO: Initializing server channel... .
        '''</summary>
        Public Shared ReadOnly Property InitServerChannel() As String
            Get
                Return ResourceManager.GetString("InitServerChannel", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiornamento: ...Initiating Server Channel... OK.
        '''In attesa di nuovi aggiornamenti.
        '''</summary>
        Public Shared ReadOnly Property InitServerChannelOK() As String
            Get
                Return ResourceManager.GetString("InitServerChannelOK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Ultimo aggiornamento.
        '''</summary>
        Public Shared ReadOnly Property LastReadTime() As String
            Get
                Return ResourceManager.GetString("LastReadTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Licenza Trial (limitata a 20 variabili) Valido per 120 ore..
        '''</summary>
        Public Shared ReadOnly Property Licenza() As String
            Get
                Return ResourceManager.GetString("Licenza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Licenza Corporate.
        '''</summary>
        Public Shared ReadOnly Property LicenzaCorporate() As String
            Get
                Return ResourceManager.GetString("LicenzaCorporate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Licenza Service.
        '''</summary>
        Public Shared ReadOnly Property LicenzaService() As String
            Get
                Return ResourceManager.GetString("LicenzaService", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Licenza USB.
        '''</summary>
        Public Shared ReadOnly Property LicenzaUSB() As String
            Get
                Return ResourceManager.GetString("LicenzaUSB", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Error loading runtime application settings. Default values will be used.
        '''.
        '''</summary>
        Public Shared ReadOnly Property LoadRuntimeSettingError() As String
            Get
                Return ResourceManager.GetString("LoadRuntimeSettingError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Runtime application settings Ok.
        '''.
        '''</summary>
        Public Shared ReadOnly Property LoadRuntimeSettingOK() As String
            Get
                Return ResourceManager.GetString("LoadRuntimeSettingOK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a S48: Lunghezza inferiore al minimo.
        '''</summary>
        Public Shared ReadOnly Property Lunghezza() As String
            Get
                Return ResourceManager.GetString("Lunghezza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a mnuAddDispositivo_Click.
        '''</summary>
        Public Shared ReadOnly Property mnuAddDispositivo_Click() As String
            Get
                Return ResourceManager.GetString("mnuAddDispositivo_Click", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Occorre prima creare una connessione.
        '''</summary>
        Public Shared ReadOnly Property mnuAddVariabile_Click() As String
            Get
                Return ResourceManager.GetString("mnuAddVariabile_Click", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Occorre prima creare un dispositivo o selezionare un canale come riferimento.
        '''</summary>
        Public Shared ReadOnly Property mnuAddVariabile_Click2() As String
            Get
                Return ResourceManager.GetString("mnuAddVariabile_Click2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a nessuna.
        '''</summary>
        Public Shared ReadOnly Property Nessuna() As String
            Get
                Return ResourceManager.GetString("Nessuna", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Non Sottoscritto.
        '''</summary>
        Public Shared ReadOnly Property NonSottoscritto() As String
            Get
                Return ResourceManager.GetString("NonSottoscritto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile Effettuare questa operazione sotto servizio, effettuarla da dispositivo runtime.
        '''</summary>
        Public Shared ReadOnly Property NotPossible1() As String
            Get
                Return ResourceManager.GetString("NotPossible1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Impossibile Effettuare questa operazione su un dispositivo selezionato come locale in runtime!!.
        '''</summary>
        Public Shared ReadOnly Property NotPossible2() As String
            Get
                Return ResourceManager.GetString("NotPossible2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Connessione non definita..
        '''</summary>
        Public Shared ReadOnly Property NuovaConnessione() As String
            Get
                Return ResourceManager.GetString("NuovaConnessione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiornamento: è disponibile una nuova versione {0} del programma. Utilizza la versione corrente o ripristina! Premi OK per ripristinare una versione precedente dell&apos;applicazione..
        '''</summary>
        Public Shared ReadOnly Property NuovaVersioneDisponibile() As String
            Get
                Return ResourceManager.GetString("NuovaVersioneDisponibile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Valore.
        '''</summary>
        Public Shared ReadOnly Property NuovoValore() As String
            Get
                Return ResourceManager.GetString("NuovoValore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OnLine.
        '''</summary>
        Public Shared ReadOnly Property Offline() As String
            Get
                Return ResourceManager.GetString("Offline", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OnLine.
        '''</summary>
        Public Shared ReadOnly Property Online() As String
            Get
                Return ResourceManager.GetString("Online", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Server state unregistered.
        '''</summary>
        Public Shared ReadOnly Property OPC_Deregister_OK() As String
            Get
                Return ResourceManager.GetString("OPC_Deregister_OK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPC disconnect .
        '''</summary>
        Public Shared ReadOnly Property OPC_disconnect() As String
            Get
                Return ResourceManager.GetString("OPC_disconnect", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Server state registered.
        '''</summary>
        Public Shared ReadOnly Property OPC_Register_OK() As String
            Get
                Return ResourceManager.GetString("OPC_Register_OK", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Removed Item : {0}.
        '''</summary>
        Public Shared ReadOnly Property OPC_Removed_Item() As String
            Get
                Return ResourceManager.GetString("OPC_Removed_Item", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a OPC_BrowseServerAddressSpace ()  Server State: DISCONNECTED.
        '''</summary>
        Public Shared ReadOnly Property OPC_RequestDisconnect() As String
            Get
                Return ResourceManager.GetString("OPC_RequestDisconnect", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Requested Item : {0}.
        '''</summary>
        Public Shared ReadOnly Property OPC_Requested_Item() As String
            Get
                Return ResourceManager.GetString("OPC_Requested_Item", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Ora.
        '''</summary>
        Public Shared ReadOnly Property Ora() As String
            Get
                Return ResourceManager.GetString("Ora", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a ore.
        '''</summary>
        Public Shared ReadOnly Property Ore() As String
            Get
                Return ResourceManager.GetString("Ore", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Ore Funzionamento.
        '''</summary>
        Public Shared ReadOnly Property OreFunzionamento() As String
            Get
                Return ResourceManager.GetString("OreFunzionamento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Parametro.
        '''</summary>
        Public Shared ReadOnly Property Parametro() As String
            Get
                Return ResourceManager.GetString("Parametro", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Porta COM.
        '''</summary>
        Public Shared ReadOnly Property PortaCOM() As String
            Get
                Return ResourceManager.GetString("PortaCOM", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a porta remota.
        '''</summary>
        Public Shared ReadOnly Property PortaRemota() As String
            Get
                Return ResourceManager.GetString("PortaRemota", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Prima Variabile.
        '''</summary>
        Public Shared ReadOnly Property PrimaVariabile() As String
            Get
                Return ResourceManager.GetString("PrimaVariabile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Runtime: progetto chiuso, caricamento progetto: ID = {0}.
        '''</summary>
        Public Shared ReadOnly Property ProjectClosed() As String
            Get
                Return ResourceManager.GetString("ProjectClosed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Runtime: carico file di progetto ({0}).
        '''</summary>
        Public Shared ReadOnly Property ProjectLoad() As String
            Get
                Return ResourceManager.GetString("ProjectLoad", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Progetto Salvato.
        '''</summary>
        Public Shared ReadOnly Property ProjectSaved() As String
            Get
                Return ResourceManager.GetString("ProjectSaved", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Punti illimitati.
        '''</summary>
        Public Shared ReadOnly Property PuntiIllimitati() As String
            Get
                Return ResourceManager.GetString("PuntiIllimitati", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Non è possibile creare una nuova variabile per assenza di licenza.
        '''</summary>
        Public Shared ReadOnly Property RegistrazioneError() As String
            Get
                Return ResourceManager.GetString("RegistrazioneError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Non è possibile creare nuovi dispositivi per assenza di licenza.
        '''</summary>
        Public Shared ReadOnly Property RegistrazioneError3() As String
            Get
                Return ResourceManager.GetString("RegistrazioneError3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a tentativi.
        '''</summary>
        Public Shared ReadOnly Property Retries() As String
            Get
                Return ResourceManager.GetString("Retries", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Scadenza licenza.
        '''</summary>
        Public Shared ReadOnly Property ScadenzaLicenza() As String
            Get
                Return ResourceManager.GetString("ScadenzaLicenza", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Scalato.
        '''</summary>
        Public Shared ReadOnly Property Scaled() As String
            Get
                Return ResourceManager.GetString("Scaled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Scrittura Comando.
        '''</summary>
        Public Shared ReadOnly Property ScritturaComando() As String
            Get
                Return ResourceManager.GetString("ScritturaComando", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Scrittura Opc {0} =&gt;  {1} =&gt;  {2} = {3} = {4}.
        '''</summary>
        Public Shared ReadOnly Property ScritturaOpcItem() As String
            Get
                Return ResourceManager.GetString("ScritturaOpcItem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Write var: {0}.
        '''</summary>
        Public Shared ReadOnly Property ScritturaVariabile() As String
            Get
                Return ResourceManager.GetString("ScritturaVariabile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Selezionare un dispositivo.
        '''</summary>
        Public Shared ReadOnly Property SelezionaDispositivo() As String
            Get
                Return ResourceManager.GetString("SelezionaDispositivo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Senza Nome.
        '''</summary>
        Public Shared ReadOnly Property SenzaNome() As String
            Get
                Return ResourceManager.GetString("SenzaNome", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Service host state: {0}.
        '''</summary>
        Public Shared ReadOnly Property ServiceHostState() As String
            Get
                Return ResourceManager.GetString("ServiceHostState", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a DeviceManager: Service is installed.
        '''</summary>
        Public Shared ReadOnly Property ServiceInstalled() As String
            Get
                Return ResourceManager.GetString("ServiceInstalled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a DeviceManager: Service is NOT installed.
        '''</summary>
        Public Shared ReadOnly Property ServiceNotInstalled() As String
            Get
                Return ResourceManager.GetString("ServiceNotInstalled", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Servizio Avviato.
        '''</summary>
        Public Shared ReadOnly Property ServiceStarted() As String
            Get
                Return ResourceManager.GetString("ServiceStarted", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Servizio Fermo.
        '''</summary>
        Public Shared ReadOnly Property ServiceStopped() As String
            Get
                Return ResourceManager.GetString("ServiceStopped", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Service not running..
        '''</summary>
        Public Shared ReadOnly Property ServiceStopped2() As String
            Get
                Return ResourceManager.GetString("ServiceStopped2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a SetAppSettings.
        '''</summary>
        Public Shared ReadOnly Property SetAppSettings() As String
            Get
                Return ResourceManager.GetString("SetAppSettings", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a SetSettings.
        '''</summary>
        Public Shared ReadOnly Property SetSettings() As String
            Get
                Return ResourceManager.GetString("SetSettings", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Write var on polling format error or not compatible var state.
        '''</summary>
        Public Shared ReadOnly Property SingleVarWrite() As String
            Get
                Return ResourceManager.GetString("SingleVarWrite", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a INFO: Socket disconnected.
        '''</summary>
        Public Shared ReadOnly Property SocketDisconnected() As String
            Get
                Return ResourceManager.GetString("SocketDisconnected", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Sottoscritto.
        '''</summary>
        Public Shared ReadOnly Property Sottoscritto() As String
            Get
                Return ResourceManager.GetString("Sottoscritto", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Service paused.
        '''</summary>
        Public Shared ReadOnly Property SrvStatePaused() As String
            Get
                Return ResourceManager.GetString("SrvStatePaused", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Service running.
        '''</summary>
        Public Shared ReadOnly Property SrvStateRunning() As String
            Get
                Return ResourceManager.GetString("SrvStateRunning", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Service start pending.
        '''</summary>
        Public Shared ReadOnly Property SrvStateStartPending() As String
            Get
                Return ResourceManager.GetString("SrvStateStartPending", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Service stopped.
        '''</summary>
        Public Shared ReadOnly Property SrvStateStopped() As String
            Get
                Return ResourceManager.GetString("SrvStateStopped", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Service stop pending.
        '''</summary>
        Public Shared ReadOnly Property SrvStateStopPending() As String
            Get
                Return ResourceManager.GetString("SrvStateStopPending", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Avvio Applicazione.
        '''</summary>
        Public Shared ReadOnly Property StartApplication() As String
            Get
                Return ResourceManager.GetString("StartApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Starting service....
        '''</summary>
        Public Shared ReadOnly Property StartingService() As String
            Get
                Return ResourceManager.GetString("StartingService", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Stato.
        '''</summary>
        Public Shared ReadOnly Property Status() As String
            Get
                Return ResourceManager.GetString("Status", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Stop Applicazione.
        '''</summary>
        Public Shared ReadOnly Property StopApplication() As String
            Get
                Return ResourceManager.GetString("StopApplication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Stop Comunicazione.
        '''</summary>
        Public Shared ReadOnly Property StopComunicazione() As String
            Get
                Return ResourceManager.GetString("StopComunicazione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Connessione 1 {0}.
        '''</summary>
        Public Shared ReadOnly Property strConnessione1() As String
            Get
                Return ResourceManager.GetString("strConnessione1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione: Applicazione avviata in modalità demo. {0}.
        '''</summary>
        Public Shared ReadOnly Property strDemoMode() As String
            Get
                Return ResourceManager.GetString("strDemoMode", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Descrizione.
        '''</summary>
        Public Shared ReadOnly Property strDescr() As String
            Get
                Return ResourceManager.GetString("strDescr", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Errore: {0}.
        '''</summary>
        Public Shared ReadOnly Property strError() As String
            Get
                Return ResourceManager.GetString("strError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Licenza &apos;{0}&apos; limitata a {1} punti..
        '''</summary>
        Public Shared ReadOnly Property StrLic() As String
            Get
                Return ResourceManager.GetString("StrLic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiornamento: è stata rilevata {0} variabile modificata. Tornare al passo &apos;azioni&apos; e applicare le modifiche con il pulsante apposito.
        '''</summary>
        Public Shared ReadOnly Property strModifiche() As String
            Get
                Return ResourceManager.GetString("strModifiche", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Aggiornamento: sono state rilevate {0} variabili modificate. Tornare al passo &apos;azioni&apos; e applicare le modifiche con il pulsante apposito.
        '''</summary>
        Public Shared ReadOnly Property strModifiche2() As String
            Get
                Return ResourceManager.GetString("strModifiche2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a <Non definito>.
        '''</summary>
        Public Shared ReadOnly Property strNotDefined() As String
            Get
                Return ResourceManager.GetString("strNotDefined", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Server Opc.
        '''</summary>
        Public Shared ReadOnly Property strOPC1() As String
            Get
                Return ResourceManager.GetString("strOPC1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Elemento Opc.
        '''</summary>
        Public Shared ReadOnly Property StrOPCitem() As String
            Get
                Return ResourceManager.GetString("StrOPCitem", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Server OPC non disponibile.
        '''</summary>
        Public Shared ReadOnly Property strOPCServer2() As String
            Get
                Return ResourceManager.GetString("strOPCServer2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Server {0} non disponibile..
        '''</summary>
        Public Shared ReadOnly Property strOPCServer3() As String
            Get
                Return ResourceManager.GetString("strOPCServer3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Non è possibile connettersi a server OPC {0}, verificare che il server sia installato..
        '''</summary>
        Public Shared ReadOnly Property strOPCServer4() As String
            Get
                Return ResourceManager.GetString("strOPCServer4", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Errore: impossibile inizializzare TCP/IP socket listener..
        '''</summary>
        Public Shared ReadOnly Property strTCPerror() As String
            Get
                Return ResourceManager.GetString("strTCPerror", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Valore non ammesso.
        '''</summary>
        Public Shared ReadOnly Property strValueError() As String
            Get
                Return ResourceManager.GetString("strValueError", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Il valore inserito non corrisponde al tipo di variabile o non rientra nei campi consentiti.
        '''</summary>
        Public Shared ReadOnly Property StrValueError2() As String
            Get
                Return ResourceManager.GetString("StrValueError2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a variabile non definita. Definire prima una connessione o un dispositivo verso cui compiere la lettura da seriale..
        '''</summary>
        Public Shared ReadOnly Property strVarNotDefined() As String
            Get
                Return ResourceManager.GetString("strVarNotDefined", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Attenzione.
        '''</summary>
        Public Shared ReadOnly Property strWarning() As String
            Get
                Return ResourceManager.GetString("strWarning", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Le modifiche di alcune variabili hanno richiesto il salvataggio forzato. Le variabili prive di master verranno salvate anche su modifiche di una sola variabile. {0}.
        '''</summary>
        Public Shared ReadOnly Property strWarning2() As String
            Get
                Return ResourceManager.GetString("strWarning2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Tipo Connessione.
        '''</summary>
        Public Shared ReadOnly Property TipoConnessione() As String
            Get
                Return ResourceManager.GetString("TipoConnessione", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Ultimo aggiornamento.
        '''</summary>
        Public Shared ReadOnly Property UltimoAggiornamento() As String
            Get
                Return ResourceManager.GetString("UltimoAggiornamento", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Utilizzo Rete.
        '''</summary>
        Public Shared ReadOnly Property UtilizzoRete() As String
            Get
                Return ResourceManager.GetString("UtilizzoRete", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Valori ammessi.
        '''</summary>
        Public Shared ReadOnly Property ValoriAmmessi() As String
            Get
                Return ResourceManager.GetString("ValoriAmmessi", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Variabile esistente.
        '''</summary>
        Public Shared ReadOnly Property VariabileEsistente() As String
            Get
                Return ResourceManager.GetString("VariabileEsistente", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Esiste già una variabile non compatibile di tipo scalare.
        '''</summary>
        Public Shared ReadOnly Property VariabileNonCompatibile() As String
            Get
                Return ResourceManager.GetString("VariabileNonCompatibile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Variabili.
        '''</summary>
        Public Shared ReadOnly Property Variabili() As String
            Get
                Return ResourceManager.GetString("Variabili", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Waiting app closed.
        '''</summary>
        Public Shared ReadOnly Property WaitingAppClosed() As String
            Get
                Return ResourceManager.GetString("WaitingAppClosed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a Waiting app closed....
        '''</summary>
        Public Shared ReadOnly Property WaitingAppClosed2() As String
            Get
                Return ResourceManager.GetString("WaitingAppClosed2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a watchtime.
        '''</summary>
        Public Shared ReadOnly Property WaitWatchTime() As String
            Get
                Return ResourceManager.GetString("WaitWatchTime", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Cerca una stringa localizzata simile a write on first var.
        '''</summary>
        Public Shared ReadOnly Property WriteOnFirstVar() As String
            Get
                Return ResourceManager.GetString("WriteOnFirstVar", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
