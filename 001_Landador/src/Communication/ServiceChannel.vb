Imports System.ServiceModel
Imports Landador.Utility
Imports Landador.Extensions

Namespace Communication
    ''' <summary>
    ''' With PerSession the service host builds one ServiceChannel per client session, so mCallback
    ''' and mContextChannel hold one client's channel; only the shared list links the sessions.
    ''' </summary>
    <ServiceBehavior(InstanceContextMode:=InstanceContextMode.PerSession)>
    Public Class ServiceChannel
        Implements IServiceChannel

        ''' <summary>
        ''' Both properties read the module-level application object on every access instead of
        ''' keeping a copy of it.
        ''' </summary>
        Private ReadOnly Property Logger As WelroFen.Log
            Get
                Return modMain.LandadorApplication.Logger
            End Get
        End Property

        Private ReadOnly Property LandadorApplication As LandadorApplication
            Get
                Return modMain.LandadorApplication
            End Get
        End Property

        ''' <summary>
        ''' Set by Connect to a OneAtATime wrapper and cleared by privateDisconnect; every operation
        ''' that sends through it relies on Connect having run first in the same session.
        ''' </summary>
        Dim mCallback As IServiceChannelCallback = Nothing
        ''' <summary>
        ''' Declared WithEvents so that assigning it in Connect hooks the handlers at the end of the
        ''' class, and setting it to Nothing unhooks them.
        ''' </summary>
        Private WithEvents mContextChannel As IContextChannel

        ' Per tenere traccia delle varie istanze istanziate da tutti i Client, lo uso quando devo fare un Ondatachange
        Private Shared msServiceChannels As New List(Of ServiceChannel)

#Region "Membri pubblici"

        ''' <summary>
        ''' Callers get a snapshot, so a channel disconnected after the copy was taken can still be
        ''' in it, with Callback already Nothing.
        ''' </summary>
        Public Shared ReadOnly Property ServiceChannels As List(Of ServiceChannel)
            Get
                ' A copy: the driver's threads go through it while clients come and go.
                SyncLock msServiceChannels
                    Return msServiceChannels.ToList()
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property Callback As IServiceChannelCallback
            Get
                Return mCallback
            End Get
        End Property

        Public ReadOnly Property ContextChannel As IContextChannel
            Get
                Return mContextChannel
            End Get
        End Property

#End Region

        ''' <summary>
        ''' OperationContext.Current exists only while an operation is running, so the callback
        ''' channel and the session channel are captured here and kept for the later calls of this
        ''' session.
        ''' </summary>
        Sub Connect() Implements IServiceChannel.Connect
            LandadorApplication.ServiceLogger.WriteInfo(Risorse.TestiCommon.ConnectInit, True)
            mCallback = New OneAtATime(OperationContext.Current.GetCallbackChannel(Of IServiceChannelCallback)())
            mContextChannel = OperationContext.Current.Channel
            LandadorApplication.ServiceLogger.WriteInfo(Risorse.TestiCommon.ConnectEnd.FormatWith(mContextChannel.SessionId), True)
        End Sub

        Sub Disconnect() Implements IServiceChannel.Disconnect
            privateDisconnect()
        End Sub

        ''' <summary>
        ''' Copies the client's values into the application's service settings, saves them and sends
        ''' back the settings as stored, which may differ from what was sent.
        ''' </summary>
        Sub SetSettings(serviceSetting As ServiceSettings) Implements IServiceChannel.SetSettings
            listen()
            LandadorApplication.ServiceLogger.WriteInfo(Risorse.TestiCommon.SetSettings.FormatWith(mContextChannel.SessionId), True)

            With serviceSetting
                LandadorApplication.ServiceLogger.Impostazioni = .SettingsServiceLog
                LandadorApplication.ServiceSetting.StartAppOnStart = .StartAppOnStart
                LandadorApplication.ServiceSetting.StartChannelOnStart = .StartChannelOnStart
                LandadorApplication.ServiceSetting.ExitWithNoClient = .ExitWithNoClient
                ' The project file is taken only while the application is stopped; otherwise the
                ' client's ProjectFile is ignored and the echo below carries the one in use.
                If Not LandadorApplication.ApplicationIsStarted Then
                    LandadorApplication.ServiceSetting.ProjectFile = .ProjectFile
                    LandadorApplication.VariableProjectName.Value = .ProjectFile
                    LandadorApplication.LeggiFileConfigurazione()
                    LandadorApplication.UpdateVariableTags()
                End If
                LandadorApplication.ServiceSetting.Language = .Language
            End With
            ' A single save after every field, Language included, has been assigned.
            LandadorApplication.SaveServiceSetting()

            mCallback.SendSettings(LandadorApplication.ServiceSetting)
        End Sub

        Sub GetSettings() Implements IServiceChannel.GetSettings
            listen()
            mCallback.SendSettings(LandadorApplication.ServiceSetting)
        End Sub

        ''' <summary>
        ''' Only flips ApplicationIsStarted; a second start finds it already set and neither logs
        ''' nor assigns again. StopApplication mirrors this.
        ''' </summary>
        Sub StartApplication() Implements IServiceChannel.StartApplication
            listen()
            With LandadorApplication
                If Not .ApplicationIsStarted Then
                    .ServiceLogger.WriteInfo(Risorse.TestiCommon.StartApplication.FormatWith(mContextChannel.SessionId), True)
                    .ApplicationIsStarted = True
                End If
            End With
        End Sub

        Sub StopApplication() Implements IServiceChannel.StopApplication
            listen()
            With LandadorApplication
                If .ApplicationIsStarted Then
                    .ServiceLogger.WriteInfo(Risorse.TestiCommon.StopApplication.FormatWith(mContextChannel.SessionId), True)
                    .ApplicationIsStarted = False
                End If
            End With
        End Sub

        Sub RefreshApplication() Implements IServiceChannel.RefreshApplication
            listen()
            ' Stays Nothing when the application has no logger, and is sent as Nothing in that
            ' case.
            Dim impLog As WelroFen.ImpostazioniLog = Nothing
            If Not Logger Is Nothing Then
                impLog = Logger.Impostazioni
            End If
            mCallback.ApplicationStatusChange(LandadorApplication.ApplicationIsStarted, impLog)
        End Sub

        ''' <summary>
        ''' Replaces the application logger's settings with the client's and saves them; nothing is
        ''' sent back.
        ''' </summary>
        Sub SetAppSettings(impLog As WelroFen.ImpostazioniLog) Implements IServiceChannel.SetAppSettings
            listen()
            LandadorApplication.ServiceLogger.WriteInfo(Risorse.TestiCommon.SetAppSettings.FormatWith(mContextChannel.SessionId), True)
            Logger.Impostazioni = impLog
            LandadorApplication.SaveApplicationSetting()
        End Sub

        ''' <summary>
        ''' From the client's first call after Connect on, it gets the application's status and log.
        ''' Not from Connect: its reply goes out after it returns, and Mono's channel mixes up
        ''' messages sent at the same time.
        ''' </summary>
        Private Sub listen()
            ' Every operation calls listen, so the Contains check keeps one entry per channel; the
            ' same lock guards the snapshot getter and the removal on disconnect.
            SyncLock msServiceChannels
                If Not msServiceChannels.Contains(Me) Then msServiceChannels.Add(Me)
            End SyncLock
        End Sub

        Private Sub privateDisconnect()
            ' Logs first, as the session id is read from mContextChannel, which is cleared below.
            LandadorApplication.ServiceLogger.WriteInfo(Risorse.TestiCommon.Disconnect.FormatWith(mContextChannel.SessionId), True)
            SyncLock msServiceChannels
                ' Remove does nothing for a session that never reached listen, such as one that
                ' only called Connect.
                msServiceChannels.Remove(Me)
            End SyncLock
            ' Clearing the WithEvents field unhooks the handlers, so a later Closed event of this
            ' channel does not run the cleanup again.
            mContextChannel = Nothing
            mCallback = Nothing
        End Sub

        ''' <summary>
        ''' The client's callbacks, sent one at a time: the driver logs from several threads, and
        ''' Mono's net.tcp channel mixes up messages sent at the same time.
        ''' </summary>
        Private Class OneAtATime
            Implements IServiceChannelCallback
            ''' <summary>
            ''' The real callback channel of the session; each method below forwards one call to it.
            ''' </summary>
            Private ReadOnly mCallback As IServiceChannelCallback

            Sub New(callback As IServiceChannelCallback)
                mCallback = callback
            End Sub

            Sub ShutdownRequest() Implements IServiceChannelCallback.ShutdownRequest
                ' The lock is this wrapper, one per session, so calls to the same client queue up
                ' while different clients are served in parallel.
                SyncLock Me
                    mCallback.ShutdownRequest()
                End SyncLock
            End Sub

            Sub ApplicationStatusChange(isStarted As Boolean, impLog As WelroFen.ImpostazioniLog) Implements IServiceChannelCallback.ApplicationStatusChange
                SyncLock Me
                    mCallback.ApplicationStatusChange(isStarted, impLog)
                End SyncLock
            End Sub

            Sub SendSettings(serviceSetting As ServiceSettings) Implements IServiceChannelCallback.SendSettings
                SyncLock Me
                    mCallback.SendSettings(serviceSetting)
                End SyncLock
            End Sub

            Sub SendLog(str As String, tipo As WelroFen.TipoLog) Implements IServiceChannelCallback.SendLog
                SyncLock Me
                    mCallback.SendLog(str, tipo)
                End SyncLock
            End Sub
        End Class

#Region "Eventi ContextChannel"
        Private Sub mContextChannel_Closed(sender As Object, e As System.EventArgs) Handles mContextChannel.Closed
            LandadorApplication.ServiceLogger.WriteTrace("Context Channel Closed.", True)
            privateDisconnect()
        End Sub

        ''' <summary>
        ''' Only traces; the list entry is removed by Closed or Disconnect.
        ''' </summary>
        Private Sub mContextChannel_Faulted(sender As Object, e As System.EventArgs) Handles mContextChannel.Faulted
            LandadorApplication.ServiceLogger.WriteTrace("Context Channel Faulted.", True)
        End Sub

        Private Sub mContextChannel_Opening(sender As Object, e As System.EventArgs) Handles mContextChannel.Opening
            LandadorApplication.ServiceLogger.WriteTrace("Context Channel Opening.", True)
        End Sub

        Private Sub mContextChannel_Closing(sender As Object, e As System.EventArgs) Handles mContextChannel.Closing
            LandadorApplication.ServiceLogger.WriteTrace("Context Channel Closing.", True)
        End Sub

        Private Sub mContextChannel_Opened(sender As Object, e As System.EventArgs) Handles mContextChannel.Opened
            LandadorApplication.ServiceLogger.WriteTrace("Context Channel Opened.", True)
        End Sub
#End Region

    End Class

End Namespace
