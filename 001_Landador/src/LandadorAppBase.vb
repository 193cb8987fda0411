' Application core for two run modes: a desktop mode and a Windows service mode. It holds the
' settings, the loggers, licensing, the current Project and a WCF ServiceHost for client channels.
' Desktop start-up goes through Init, which builds the main form and its logger. Service start-up
' goes through InitService, which builds a separate service logger and settings and then hands
' control to ServiceBase.Run. Starting and stopping flow through ApplicationIsStarted into
' startApplication and stopApplication, and StatusChanged tells the connected channels of each
' change. LandadorApplicationOpc adds an OPC server, four internal status tags and shared
' delegates that route tag calls to that server.
Option Strict On
Option Explicit On

Imports Landador.Configurazione
Imports System.ServiceModel
Imports Landador.Driver
Imports Landador.Finestre
Imports Landador.WelroFen
Imports Landador.Extensions
Imports System.IO
Imports System.Timers
Imports System.ServiceProcess
Imports Landador.Communication

''' <summary>
''' Base for the application object; each member is usable only after Init or InitService has filled
''' the fields it reads.
''' </summary>
Friend MustInherit Class LandadorAppBase
    Private mModificato As Boolean = False
    Private mDriverAvviato As Boolean = False
    Private mIsLicense As Boolean = False
    ''' <summary>
    ''' Both licence kinds start as True until Init or InitService overwrites them with the caller's
    ''' values.
    ''' </summary>
    Private mIsSoftwareLicense As Boolean = True
    Private mIsHardwareLicense As Boolean = True
    Private mFormMain As frmMain
    Private mLogger As WelroFen.Log
    Private mHTMLHelp As HTMLHelp
    Protected mSetting As Settings
    Protected mChiusura As Boolean = False
    Protected mProgetto As Project
    ''' <summary>
    ''' Created when the object is constructed, but loaded only by setLanguage or InitService, after
    ''' the thread culture is set.
    ''' </summary>
    Protected mConfig As New Risorse.Configuration
    Private mLicense As License

    '################################################# SERVER ##########################################################
    Private mServiceLogger As WelroFen.Log
    Private mServiceSetting As ServiceSettings
    Private mLandadorService As LandadorService
    Private WithEvents mServiceHost As ServiceHost
    ''' <summary>
    ''' A 100 ms timer that StopServiceChannel arms as a one-shot retry while clients stay
    ''' connected.
    ''' </summary>
    Private WithEvents mTimerStopServiceChannel As System.Timers.Timer = New System.Timers.Timer(100)
    Public MustOverride Function GetDataType(obj As Object) As DriverProtocollo.ProtocolDataType
    ''' <summary>
    ''' Holds whether the last LeggiFileConfigurazione call loaded the project without error.
    ''' </summary>
    Private mIsProjectOK As Boolean = True

    ''' <summary>
    ''' Desktop start-up. Settings are restored first because setLanguage reads mSetting.Language,
    ''' and the culture is set before frmMain is created.
    ''' </summary>
    Friend Overridable Sub Init(isSoftwareLicense As Boolean, isHardwareLicense As Boolean)
        mSetting = Settings.RestoreOrEmpty(FileImpostazioni)
        setLanguage()
        ' The concrete instance must be a LandadorApplication, otherwise this cast throws
        ' InvalidCastException.
        mFormMain = New frmMain(CType(Me, LandadorApplication))

        ' Without a log control on the form, the logger is created with True as its third
        ' argument. Otherwise it is bound to the control, which is docked to fill its container
        ' and given the logger back, so each side refers to the other.
        If mFormMain.LogControl Is Nothing Then
            mLogger = New WelroFen.Log(Configurazione.App.Descrizione & " Log", FileLog, True)
        Else
            mLogger = New WelroFen.Log(Configurazione.App.Descrizione & " Log", FileLog, mFormMain.LogControl)
            DirectCast(mFormMain.LogControl, Control).Dock = DockStyle.Fill
            mFormMain.LogControl.Log = mLogger
        End If
        mLogger.DateTimeFormat = mSetting.DateTimeFormat.DateTimeMs
        'Carico impostazioni Log
        If mSetting.SettingsLog IsNot Nothing Then
            mLogger.Impostazioni = mSetting.SettingsLog
        End If

        mLogger.OrderInverted = True

        mIsSoftwareLicense = isSoftwareLicense
        mIsHardwareLicense = isHardwareLicense
        ' Works as isSoftwareLicense Or isHardwareLicense. (False, True) gives True and builds a
        ' License; (False, False) gives False and leaves mLicense as Nothing, which is why
        ' startApplication and stopApplication check mIsLicense first.
        mIsLicense = If(isSoftwareLicense, True, isHardwareLicense)
        If mIsLicense Then
            mLicense = New License(CType(Me, LandadorApplication))
            mLicense.Init()
        End If

        ' The empty project copies the date-time format index from the settings, as the fallback
        ' paths in LeggiFileConfigurazione also do.
        mProgetto = New Project

        mProgetto.OpzioniProgetto.DateTimeFormat.Index = mSetting.DateTimeFormat.Index
    End Sub

    ''' <summary>
    ''' The open help window is closed before SetHelpFile replaces mHTMLHelp, because the old object
    ''' can no longer be reached once the field is overwritten.
    ''' </summary>
    Protected Overridable Sub setLanguage()
        'Chiudo la finistra Shelp se appperta
        If mHTMLHelp IsNot Nothing Then
            mHTMLHelp.Chiudi()
        End If
        ' English uses "en" for UI text and the invariant culture for formatting. Any other
        ' language value gets "it-IT" for both, so numbers and dates follow Italian formatting.
        If mSetting.Language = Languages.english Then
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("en")
            System.Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Else
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("it-IT")
            System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("it-IT")
        End If
        SetHelpFile(mSetting.Language)
        ' mConfig is loaded last, after both thread cultures are already in place.
        mConfig.Load()
    End Sub

    Public Property Language() As Languages
        Get
            Return mSetting.Language
        End Get
        Set(value As Languages)
            ' Setting the language applies the cultures, help file and mConfig at once, not at the
            ' next start.
            mSetting.Language = value
            setLanguage()
        End Set
    End Property

    ''' <summary>
    ''' Only Italiano and english have cases; any other value leaves the current mHTMLHelp
    ''' unchanged. For example, an assembly name of Landador with english gives Landador.EN.CHM.
    ''' </summary>
    Friend Sub SetHelpFile(l As Languages)
        Select Case l
            Case Languages.Italiano
                mHTMLHelp = New HTMLHelp(Configurazione.App.Assembly & ".IT.CHM")
            Case Languages.english
                mHTMLHelp = New HTMLHelp(Configurazione.App.Assembly & ".EN.CHM")
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same mapping as SetHelpFile but with RTF files; a language outside the two cases
    ''' returns an empty string.
    ''' </summary>
    Public Function GetLicenseTermsFile() As String
        Dim ret As String = String.Empty
        Select Case mSetting.Language
            Case Languages.Italiano
                ret = Configurazione.App.Assembly & ".IT.RTF"
            Case Languages.english
                ret = Configurazione.App.Assembly & ".EN.RTF"
        End Select
        Return ret
    End Function

    ''' <summary>
    ''' Writing this flag refreshes the main form's text, so it needs the form built by Init;
    ''' InitService creates no form.
    ''' </summary>
    Public Property Modificato() As Boolean
        Get
            Return mModificato
        End Get
        Set(value As Boolean)
            mModificato = value
            mFormMain.SetText()
        End Set
    End Property

    ''' <summary>
    ''' Overridable so that LandadorApplicationOpc can mirror the flag into its IsRunning tag;
    ''' ApplicationIsStarted reads the same field as the running state.
    ''' </summary>
    Public Overridable Property DriverAvviato() As Boolean
        Get
            Return mDriverAvviato
        End Get
        Set(value As Boolean)
            mDriverAvviato = value
        End Set
    End Property

    ''' <summary>
    ''' The base body has no Return, so it yields 0; UpdateVariableTags publishes this count as
    ''' UsedTags.
    ''' </summary>
    Public Overridable Function PuntiApp() As Integer

    End Function


    'Variabile per identificare se l'aplicazione gira come service o come applicazione normale
    Public ReadOnly Property IsService() As Boolean
        Get
            Return My.MyApp.IsService
        End Get
    End Property

    Public ReadOnly Property IsLicense() As Boolean
        Get
            Return mIsLicense
        End Get
    End Property

    Public ReadOnly Property IsSoftwareLicense() As Boolean
        Get
            Return mIsSoftwareLicense
        End Get
    End Property

    Public ReadOnly Property IsHardwareLicense() As Boolean
        Get
            Return mIsHardwareLicense
        End Get
    End Property

    Public ReadOnly Property FormMain() As frmMain
        Get
            Return mFormMain
        End Get
    End Property

    Public Property Logger() As WelroFen.Log
        Get
            Return mLogger
        End Get
        Set(value As WelroFen.Log)
            mLogger = value
        End Set
    End Property

    Public ReadOnly Property HTMLHelp() As HTMLHelp
        Get
            Return mHTMLHelp
        End Get
    End Property

    Public ReadOnly Property HelpPrefix() As String
        Get
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property License() As License
        Get
            Return mLicense
        End Get
    End Property

    Public ReadOnly Property Config() As Risorse.Configuration
        Get
            Return mConfig
        End Get
    End Property

    Public Property Setting() As Settings
        Get
            Return mSetting
        End Get
        Set(value As Settings)
            mSetting = value
        End Set
    End Property

    Public Property Chiusura() As Boolean
        Get
            Return mChiusura
        End Get
        Set(value As Boolean)
            mChiusura = value
        End Set
    End Property

    Public Overridable Property Progetto() As Project
        Get
            Return mProgetto
        End Get
        Set(value As Project)
            mProgetto = value
        End Set
    End Property

    Public ReadOnly Property FileImpostazioni() As String
        Get
            Return Configurazione.App.FileImpostazioni
        End Get
    End Property

    Public ReadOnly Property FileLog() As String
        Get
            Return Configurazione.App.FileLog
        End Get
    End Property

    Public ReadOnly Property FileLicenza() As String
        Get
            Return Configurazione.App.FileLicenza
        End Get
    End Property

    ''' <summary>
    ''' In service mode, stopping goes through ApplicationIsStarted so that clients are notified; in
    ''' desktop mode the form handles it. Either way, the strDemoMode text is then written to the
    ''' application log.
    ''' </summary>
    Friend Sub StopRunning()
        If Me.IsService Then
            ApplicationIsStarted = False
        Else
            mFormMain.StopRunning()
        End If
        mLogger.WriteInfo(Risorse.TestiCommon.strDemoMode, True)
    End Sub

    Public Overridable Sub UpdateVariableTags()

    End Sub

#Region " SERVICE "

#Region " Property "

#Region " in App "

    ''' <summary>
    ''' The folder and file name are joined without a separator, so CartellaImpostazioniGlobali has
    ''' to end with one.
    ''' </summary>
    Public ReadOnly Property FileImpostazioniSrv() As String
        Get
            Return Configurazione.App.CartellaImpostazioniGlobali & Configurazione.App.Assembly & "Srv.ini"
        End Get
    End Property

    Public ReadOnly Property FileLogSrv() As String
        Get
            Return Configurazione.App.CartellaImpostazioniGlobali & Configurazione.App.Assembly & "Srv.log"
        End Get
    End Property

    ''' <summary>
    ''' The same folder rule applies here. Init restores from FileImpostazioni, while InitService
    ''' and SaveApplicationSetting use this path.
    ''' </summary>
    Public ReadOnly Property FileImpostazioniApp() As String
        Get
            Return Configurazione.App.CartellaImpostazioniGlobali & Configurazione.App.Assembly & ".ini"
        End Get
    End Property

    Public ReadOnly Property ServiceLogger() As WelroFen.Log
        Get
            Return mServiceLogger
        End Get
    End Property

    Public ReadOnly Property ServiceSetting() As ServiceSettings
        Get
            Return mServiceSetting
        End Get
    End Property

    ''' <summary>
    ''' Created on first access and then kept, so InitService and mServerOPC_Disconnect work on the
    ''' same service instance.
    ''' </summary>
    Public ReadOnly Property LandadorService() As LandadorService
        Get
            If mLandadorService Is Nothing Then
                mLandadorService = New LandadorService(CType(Me, LandadorApplication))
            End If
            Return mLandadorService
        End Get
    End Property

#End Region


#End Region

#Region " Public "

    ''' <summary>
    ''' Creates empty service settings on first use, copies the service logger's current options
    ''' into them and reapplies the service culture before saving. ServiceLogger must already exist.
    ''' </summary>
    Public Sub SaveServiceSetting()
        If mServiceSetting Is Nothing Then
            mServiceSetting = New ServiceSettings(FileImpostazioniSrv)
        End If

        With mServiceSetting
            .SettingsServiceLog = ServiceLogger.Impostazioni
            setLanguageService()
            .Save()
        End With
    End Sub

    ''' <summary>
    ''' Saves the application settings, together with the current logger options, to
    ''' FileImpostazioniApp, creating the settings if none were restored.
    ''' </summary>
    Public Sub SaveApplicationSetting()
        If mSetting Is Nothing Then
            mSetting = New Settings(FileImpostazioniApp)
        End If

        With mSetting
            .SettingsLog = Logger.Impostazioni
            .Save(FileImpostazioniApp)
        End With
    End Sub

#End Region

#Region " Private "

    ''' <summary>
    ''' Acts only when the requested state differs from mDriverAvviato, so setting the current value
    ''' again neither restarts nor notifies. Stopping notifies clients inside stopApplication, while
    ''' starting notifies them here. If either call throws, clients are still notified and the
    ''' exception goes to the service log.
    ''' </summary>
    Public Overloads Property ApplicationIsStarted() As Boolean
        Get
            Return mDriverAvviato
        End Get
        Set(value As Boolean)
            If mDriverAvviato <> value Then
                Try
                    If value Then
                        startApplication()
                        StatusChanged()
                    Else
                        stopApplication()
                    End If
                Catch ex As Exception
                    StatusChanged()
                    mServiceLogger.WriteException(ex.ToString(), True)
                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' DriverAvviato is set before ConnectAll, so the running flag is already True while
    ''' connections are made; in the OPC subclass this also applies to the IsRunning tag. Any
    ''' exception is written to the application log as information and is not rethrown.
    ''' </summary>
    Protected Overridable Sub startApplication()
        Try
            Logger.WriteInfo(Risorse.TestiCommon.strOPCServer2 & Configurazione.App.VersioneConRevisione, True)
            If mIsLicense Then
                mLicense.LicenseControl(True)
            End If
            DriverAvviato = True
            mProgetto.ConnectAll(False)
        Catch ex As Exception

            mLogger.WriteInfo(ex.ToString(), True)
        End Try
    End Sub

    ''' <summary>
    ''' The licence is released first. The flag is then cleared before disconnecting, and clients
    ''' are notified only after the project is disconnected.
    ''' </summary>
    Protected Overridable Sub stopApplication()
        Try
            If mIsLicense Then
                mLicense.LicenseControl(False)
            End If
            DriverAvviato = False
            mProgetto.DisconnectAll()
            StatusChanged()
            mLogger.WriteInfo(Risorse.TestiCommon.strOPCServer4, True)
        Catch ex As Exception
            mLogger.WriteException(ex.ToString(), True)
        End Try
    End Sub

    'Mi occupo di leggere il file di configurazione
    Public Function LeggiFileConfigurazione() As Boolean
        ' Needs mServiceSetting from InitService. For example, a ProjectFile of "" or "x" (length
        ' at most 1), or a path that does not exist, gives a fresh empty project and returns
        ' False; a readable file gives the restored project and returns True.
        Dim fileProgetto As String = String.Empty
        Dim err As Boolean = False
        Try

            ' The current project is disposed before any replacement, so even a failed load ends
            ' with a new empty project and never the old one.
            mProgetto.Dispose()

            If mServiceSetting.ProjectFile.Length <= 1 OrElse Not File.Exists(mServiceSetting.ProjectFile) Then
                'File non esistente applicazione non avviata, creo progetto sucessivamente aperto in form main se voglio avviare
                mProgetto = New Project
                mProgetto.OpzioniProgetto.DateTimeFormat.Index = mSetting.DateTimeFormat.Index
                err = True
            Else
                fileProgetto = mServiceSetting.ProjectFile
                mProgetto = Project.Restore(fileProgetto)
            End If
            ' fileProgetto stays empty when no file was loaded, so in that case the log line names
            ' no file.
            mLogger.WriteInfo(Risorse.TestiCommon.ProjectLoad.FormatWith(fileProgetto), True)

        Catch ex As Exception
            mLogger.WriteError(ex.ToString(), True)
            ' An exception thrown by the dispose or by the restore falls back to an empty project
            ' with the configured date format.
            mProgetto = New Project
            mProgetto.OpzioniProgetto.DateTimeFormat.Index = mSetting.DateTimeFormat.Index
            err = True
        End Try
        If err Then
            mLogger.WriteInfo(Risorse.TestiCommon.LoadRuntimeSettingError, True)
        End If
        ' mIsProjectOK and the return value always agree.
        mIsProjectOK = Not err
        Return Not err
    End Function

#Region " SERVICE "


#Region " Service Property "

    Public ReadOnly Property ServiceHost() As ServiceHost
        Get
            Return mServiceHost
        End Get
    End Property

#End Region

#Region " Service Private "

    'In caso di problemi con la connessione al service questo forza l'aggiornamento dei client
    Public Sub StatusChanged()
        ' When no application logger exists yet, clients receive Nothing for the log options.
        Dim imp As ImpostazioniLog = Nothing
        If mLogger IsNot Nothing Then
            imp = mLogger.Impostazioni
        End If
        ' Unlike sendLog, this pushes the status to every registered channel, whatever its
        ' communication state.
        For Each channel As ServiceChannel In ServiceChannel.ServiceChannels
            channel.Callback.ApplicationStatusChange(mDriverAvviato, imp)
        Next
    End Sub

    'Procedura utilizzata dal delegate associato al PLC per inviare i log
    Private Sub sendLog(str As String, tipo As TipoLog)
        ' Installed as the application logger's SendLogDelegate in InitService, so each log entry
        ' is forwarded to clients whose channel is open; closed or faulted channels are skipped.
        Dim channel As ServiceChannel
        For Each channel In ServiceChannel.ServiceChannels

            If channel.ContextChannel.State = CommunicationState.Opened Then
                channel.Callback.SendLog(str, tipo) 'Invio il log solo se è attiva la connessione
            End If
        Next
    End Sub

#End Region

#Region " DA INTEGRARE NELLA126 PER IL FORM WCF "

    ''' <summary>
    ''' One handler for five host events, which traces each state change to the service log.
    ''' </summary>
    Private Sub mServiceHost_Events(sender As Object, e As EventArgs) Handles mServiceHost.Closed, mServiceHost.Closing, mServiceHost.Faulted, mServiceHost.Opened, mServiceHost.Opening
        mServiceLogger.WriteTrace(Risorse.TestiCommon.ServiceHostState.FormatWith(CommunicationStateToString(mServiceHost.State)), True)
        ' On Faulted the reference is dropped. Because mServiceHost is WithEvents, assigning
        ' Nothing also detaches these handlers, and the next StartServiceChannel call builds a new
        ' host.
        If mServiceHost.State = CommunicationState.Faulted Then
            Try
                'le pipe fault causano la chiusura del canale, se mi collego su quello client wcfSvcHost.exe, volendo potrebbe essere ricreato...
                mServiceHost = Nothing 'leggo l'evento chiuso
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Known states map to localized texts; any other value falls back to its enum name in upper
    ''' case.
    ''' </summary>
    Friend Function CommunicationStateToString(s As CommunicationState) As String
        Select Case s
            Case CommunicationState.Closed
                Return Risorse.TestiCommon.CommunicationStateClosed
            Case CommunicationState.Closing
                Return Risorse.TestiCommon.CommunicationStateClosing
            Case CommunicationState.Created
                Return Risorse.TestiCommon.CommunicationStateCreated
            Case CommunicationState.Faulted
                Return Risorse.TestiCommon.CommunicationStateFaulted
            Case CommunicationState.Opened
                Return Risorse.TestiCommon.CommunicationStateOpened
            Case CommunicationState.Opening
                Return Risorse.TestiCommon.CommunicationStateOpening
            Case Else
                Return s.ToString.ToUpper
        End Select
    End Function

    ''' <summary>
    ''' Does nothing while a host exists. The host serves the ServiceChannel type; if Open fails,
    ''' the error message is logged and the host object is kept.
    ''' </summary>
    Public Sub StartServiceChannel()
        If mServiceHost Is Nothing Then
            mServiceLogger.WriteInfo(Risorse.TestiCommon.InitServerChannel, True)
            mServiceHost = New ServiceHost(GetType(ServiceChannel))
            Try
                mServiceHost.Open()
                mServiceLogger.WriteInfo(Risorse.TestiCommon.InitServerChannelOK, True)
            Catch ex As Exception
                mServiceLogger.WriteError(ex.Message, True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns True once the host is closed or absent. With clients connected, it sends each one a
    ''' shutdown request, arms the one-shot timer and returns False. Every 100 ms the timer calls
    ''' back here, repeating the requests until the channel list is empty; it then closes the host.
    ''' </summary>
    Public Function StopServiceChannel() As Boolean
        ' Stopping the timer first means a direct call cancels any pending retry tick.
        mTimerStopServiceChannel.Stop()
        If mServiceHost Is Nothing Then
            Return True
        Else
            If ServiceChannel.ServiceChannels.Count > 0 Then
                mServiceLogger.WriteInfo(Risorse.TestiCommon.DisconnectionRequest, True)
                'Invio richiesta di chiusura del canale a tutti i client connessi
                For Each channel In ServiceChannel.ServiceChannels
                    channel.Callback.ShutdownRequest()
                Next
                'Avvio controllo timer per verificare avvenuta chiusura e svuotamento contatore
                With mTimerStopServiceChannel
                    .AutoReset = False
                    .Start()
                End With
                Return False
            Else
                mServiceHost.Close()
                mServiceHost = Nothing
                mServiceLogger.WriteInfo(Risorse.TestiCommon.ClosedServerChannel, True)
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' With no SynchronizingObject set, this runs on a thread-pool thread, not on the UI thread.
    ''' </summary>
    Private Sub mTimerStopServiceChannel_Elapsed(sender As Object, e As ElapsedEventArgs) Handles mTimerStopServiceChannel.Elapsed
        StopServiceChannel()
    End Sub

    ''' <summary>
    ''' Only english maps to "en"; every other value uses "it-IT". The same culture is passed to the
    ''' resource class and to SetUtilityLanguage.
    ''' </summary>
    Friend Sub setLanguageService()
        Dim cult As String = "it-IT"
        If mServiceSetting.Language = Languages.english Then
            cult = "en"
        End If
        My.Application.ChangeUICulture(cult)
        Risorse.TestiCommon.Culture = My.Application.UICulture
        SetUtilityLanguage(My.Application.UICulture)
    End Sub

    ''' <summary>
    ''' Service start-up. The service settings and logger come first so that every later step can
    ''' log. When no log options were saved, trace logging is turned on and the defaults are written
    ''' back at once.
    ''' </summary>
    Friend Overridable Sub InitService(isSoftwareLicense As Boolean, isHardwareLicense As Boolean)
        Dim logSession As String = "Service Log"
        Dim logNameFile As String = FileLogSrv
        'StartLogService
        mServiceSetting = ServiceSettings.RestoreOrEmpty(FileImpostazioniSrv)
        mServiceLogger = New WelroFen.Log(logSession, logNameFile)
        If mServiceSetting.SettingsServiceLog IsNot Nothing Then
            mServiceLogger.Impostazioni = mServiceSetting.SettingsServiceLog
        Else
            mServiceLogger.Impostazioni.OpzioniLogFile.Trace = True
            mServiceSetting.SettingsServiceLog = mServiceLogger.Impostazioni
            SaveServiceSetting()
        End If
        setLanguageService()
        mConfig.Load()
        mServiceLogger.WriteInfo(Risorse.TestiCommon.InitCompleated, True)
        mServiceLogger.Flush()
        'End Log Service

        mLogger = New WelroFen.Log("Application Log", FileLog)
        ' Application settings come from FileImpostazioniApp, the same file that
        ' SaveApplicationSetting writes.
        mSetting = Settings.RestoreOrEmpty(FileImpostazioniApp)
        mProgetto = New Project
        If mSetting.SettingsLog IsNot Nothing Then
            mLogger.Impostazioni = mSetting.SettingsLog
        End If
        mIsSoftwareLicense = isSoftwareLicense
        mIsHardwareLicense = isHardwareLicense
        ' Same Or rule as in Init.
        mIsLicense = If(isSoftwareLicense, True, isHardwareLicense)

        If mIsLicense Then
            mLicense = New License(CType(Me, LandadorApplication))
            mLicense.Init()
            Try
                ' The licence check result is only logged here; if the check throws, the exception
                ' is logged and start-up continues.
                mServiceLogger.WriteInfo(Risorse.TestiCommon.LicenzaService & mLicense.LicenzaWindowsServiceOK().ToString(), True)
            Catch ex As Exception
                mServiceLogger.WriteException(ex.ToString(), True)
                mServiceLogger.Flush()
            End Try
        End If
        ' From here on, every application log entry is also forwarded to connected clients through
        ' sendLog.
        mLogger.SendLogDelegate = New SendLogDelegate(AddressOf sendLog)
        mServiceLogger.WriteInfo(Risorse.TestiCommon.StartingService, True)
        Try
            ' ServiceBase.Run blocks until the service stops, so the final Flush runs at service
            ' shutdown.
            ServiceBase.Run(New ServiceBase() {LandadorService})
        Catch ex As Exception
            mServiceLogger.WriteException(ex.ToString(), True)
        End Try
        mServiceLogger.Flush()
    End Sub

#End Region

#End Region

#End Region

#End Region

End Class

''' <summary>
''' OPC variant of the base. Four internal tags report the running state, the project name, and the
''' licensed and used tag counts. Shared delegates let code without an instance add or update tags
''' on the ServerOPC bound by initOPC.
''' </summary>
Friend MustInherit Class LandadorApplicationOpc
    Inherits LandadorAppBase

    ''' <summary>
    ''' These four are created and published by InitTags and stay Nothing until it runs.
    ''' </summary>
    Private mVariableIsRunning As VarInternal
    Private mVariableProjectName As VarInternal
    Private mVariableLicenseTags As VarInternal
    Private mVariableUsedTags As VarInternal

#Region " ServerOPC "

    Private WithEvents mServerOPC As ServerOPC  'da tenere globale x la gestione dell'evento Delegate
    ''' <summary>
    ''' Created on first access. initOPC binds the delegates through this getter, so the server
    ''' exists once Init or InitService has run.
    ''' </summary>
    Public ReadOnly Property ServerOPC() As ServerOPC
        Get
            If mServerOPC Is Nothing Then
                mServerOPC = New ServerOPC()
            End If
            Return mServerOPC
        End Get
    End Property

    ''' <summary>
    ''' In desktop mode, the form closes when ExitWithNoClient is set and no clients remain, or
    ''' during shutdown (mChiusura) once no clients remain. During shutdown with clients still
    ''' connected, it asks them to disconnect and returns. For example, mChiusura True with 2
    ''' clients sends RequestDisconnect; a later event with 0 clients closes the form. In service
    ''' mode, the service stops when no clients remain and the service settings' ExitWithNoClient is
    ''' set.
    ''' </summary>
    Private Sub mServerOPC_Disconnect(sender As Object, e As EventArgs) Handles mServerOPC.Disconnect
        ' The OPC server calls back on its own thread: this runs again on the window's thread.
        If FormMain IsNot Nothing AndAlso FormMain.InvokeRequired Then
            FormMain.BeginInvoke(New EventHandler(AddressOf mServerOPC_Disconnect), sender, e)
            Return
        End If
        'Procedura utilizzata per la terminazione del programma
        If Not IsService Then
            If mSetting.ExitWithNoClient AndAlso mServerOPC.ClientConnections = 0 Then
                FormMain.Close()
                Return
            End If
            If mChiusura Then
                If mServerOPC.ClientConnections = 0 Then
                    FormMain.Close()
                    Return
                Else
                    Logger.WriteInfo(Risorse.TestiCommon.OPC_RequestDisconnect, True)
                    mServerOPC.RequestDisconnect()
                    Return
                End If
            End If
        Else
            If IsService Then
                If mServerOPC.ClientConnections = 0 AndAlso ServiceSetting.ExitWithNoClient Then
                    LandadorService.Stop()
                    Return
                End If
            End If
        End If
    End Sub
#End Region

#Region " Delegati associati alle variabili di sistema per visualizzazione dati aggiuntivi"

    ''' <summary>
    ''' Shared so that the static AddTag family can be called from anywhere; until initOPC runs they
    ''' are Nothing, and those calls do nothing.
    ''' </summary>
    Private Shared mAddTagDelegate As TagDelegate = Nothing
    Private Shared mRemoveTagDelegate As TagDelegate = Nothing
    Private Shared mUpdateTagDelegate As TagDelegate = Nothing
    Private Shared mUpdateWithTimestampTagDelegate As TagWithTimestampDelegate = Nothing

    ''' <summary>
    ''' Binds each shared delegate to this instance's ServerOPC methods; another instance calling
    ''' initOPC rebinds them to its own server.
    ''' </summary>
    Private Sub initOPC()
        mAddTagDelegate = AddressOf ServerOPC.AddTag
        mRemoveTagDelegate = AddressOf ServerOPC.RemoveTag
        mUpdateTagDelegate = AddressOf ServerOPC.UpdateTag
        mUpdateWithTimestampTagDelegate = AddressOf ServerOPC.UpdateTagWithTimeStamp
    End Sub

    ''' <summary>
    ''' The setters let other code replace a routing target; assigning Nothing turns the matching
    ''' shared call into a no-op.
    ''' </summary>
    Shared Property AddTagDelegate() As TagDelegate
        Get
            Return mAddTagDelegate
        End Get
        Set
            mAddTagDelegate = Value
        End Set
    End Property

    Shared Property RemoveTagDelegate() As TagDelegate
        Get
            Return mRemoveTagDelegate
        End Get
        Set
            mRemoveTagDelegate = Value
        End Set
    End Property

    Shared Property UpdateTagDelegate() As TagDelegate
        Get
            Return mUpdateTagDelegate
        End Get
        Set
            mUpdateTagDelegate = Value
        End Set
    End Property

    Shared Property UpdateWithTimestampTagDelegate() As TagWithTimestampDelegate
        Get
            Return mUpdateWithTimestampTagDelegate
        End Get
        Set
            mUpdateWithTimestampTagDelegate = Value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing while unbound, so callers can report tags before the OPC server is wired,
    ''' without a null check of their own.
    ''' </summary>
    Public Shared Sub AddTag(item As IVariable, quality As Quality)
        If mAddTagDelegate IsNot Nothing Then
            mAddTagDelegate(item, quality)
        End If
    End Sub

    Public Shared Sub RemoveTag(item As IVariable, quality As Quality)
        If mRemoveTagDelegate IsNot Nothing Then
            mRemoveTagDelegate(item, quality)
        End If
    End Sub

    Public Shared Sub UpdateTag(item As IVariable, quality As Quality)
        If mUpdateTagDelegate IsNot Nothing Then
            mUpdateTagDelegate(item, quality)
        End If
    End Sub

    Public Shared Sub UpdateTagWithTimestamp(item As IVariable, quality As Quality, timestamp As DateTime)
        If mUpdateWithTimestampTagDelegate IsNot Nothing Then
            mUpdateWithTimestampTagDelegate(item, quality, timestamp)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The delegates are bound before the base Init, so any tag reported during start-up already
    ''' reaches the server.
    ''' </summary>
    Friend Overloads Overrides Sub Init(isSoftwareLicense As Boolean, isHardwareLicense As Boolean)
        initOPC()
        MyBase.Init(isSoftwareLicense, isHardwareLicense)
    End Sub

#Region " OPC Tag Variables "

    ''' <summary>
    ''' Initial values are False, an empty string and -1 for both counts. The -1 means the first
    ''' UpdateVariableTags writes each count unless the computed value is also -1. Must run before
    ''' DriverAvviato is set, because its setter writes IsRunning without a check.
    ''' </summary>
    Public Sub InitTags()
        mVariableIsRunning = New VarInternal("IsRunning", String.Empty, False, False, Nothing, True)
        mVariableProjectName = New VarInternal("ProjectName", String.Empty, False, String.Empty, Nothing, True)
        mVariableLicenseTags = New VarInternal("LicenseTags", String.Empty, False, -1, Nothing, True)
        mVariableUsedTags = New VarInternal("UsedTags", String.Empty, False, -1, Nothing, True)

        With ServerOPC
            .AddTag(mVariableIsRunning, Quality.Good)
            .AddTag(mVariableProjectName, Quality.Good)
            .AddTag(mVariableLicenseTags, Quality.Good)
            .AddTag(mVariableUsedTags, Quality.Good)
        End With
    End Sub

    ''' <summary>
    ''' Needs licensing enabled, because License is read without a check. Each tag is written only
    ''' when its number differs from the current value.
    ''' </summary>
    Public Overrides Sub UpdateVariableTags()
        If mVariableUsedTags Is Nothing Then
            Exit Sub
        End If

        Dim tmp As Integer = PuntiApp()
        If tmp <> CInt(mVariableUsedTags.Value) Then
            mVariableUsedTags.Value = tmp
        End If

        'Punti licenza
        With License

            ' Software licensing reads LSW, otherwise LicMx; an unlicensed source gives -1.
            If .LicenseSetting.SoftwareLicense Then
                If .LSW.IsLicenced Then
                    tmp = .LSW.Punti
                Else
                    tmp = -1
                End If
            Else
                If .LicMx.IsLicenced Then
                    tmp = .LicMx.Punti
                Else
                    tmp = -1
                End If
            End If
        End With

        ' For example, 0 points becomes Integer.MaxValue, -1 becomes 0, and 250 stays 250.
        If tmp = 0 Then 'licenza demo
            tmp = Integer.MaxValue
        ElseIf tmp = -1 Then 'licenza assente
            tmp = 0
        End If
        If tmp <> CInt(mVariableLicenseTags.Value) Then
            mVariableLicenseTags.Value = tmp
        End If
    End Sub


#Region " Proprietà Variabili di Sistema "

    ''' <summary>
    ''' Mirrors the flag into IsRunning on every write, even when the value has not changed.
    ''' </summary>
    Public Overrides Property DriverAvviato() As Boolean
        Get
            Return MyBase.DriverAvviato
        End Get
        Set(value As Boolean)
            MyBase.DriverAvviato = value
            mVariableIsRunning.Value = MyBase.DriverAvviato
        End Set
    End Property

    Public ReadOnly Property VariableIsRunning() As VarInternal
        Get
            Return mVariableIsRunning
        End Get
    End Property

    Public ReadOnly Property VariableProjectName() As VarInternal
        Get
            Return mVariableProjectName
        End Get
    End Property

    Public ReadOnly Property VariableLicenseTags() As VarInternal
        Get
            Return mVariableLicenseTags
        End Get
    End Property

    Public ReadOnly Property VariableUsedTags() As VarInternal
        Get
            Return mVariableUsedTags
        End Get
    End Property

#End Region

#End Region

#Region " Protected "

    Protected Overrides Sub stopApplication()
        MyBase.stopApplication()
    End Sub

#End Region

#Region " Public "

    ''' <summary>
    ''' Declared Overloads, not Overrides, with the base signature, so it hides the base method.
    ''' Only calls made through this type or a subclass bind the delegates before running the base
    ''' InitService.
    ''' </summary>
    Friend Overloads Sub InitService(isSoftwareLicense As Boolean, isHardwareLicense As Boolean)
        initOPC()
        MyBase.InitService(isSoftwareLicense, isHardwareLicense)
    End Sub

    ''' <summary>
    ''' The base returns Nothing and RemoveDynamicItem does nothing; subclasses may override both.
    ''' </summary>
    Public Overridable Function AddDynamicItem(item As String) As IVariable
        Return Nothing
    End Function

    Public Overridable Sub RemoveDynamicItem(variable As IVariable)

    End Sub

#End Region
End Class
