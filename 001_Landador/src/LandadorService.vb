Imports System.ServiceProcess
Imports System.ComponentModel
Imports System.Configuration.Install
Imports System.Threading
Imports Landador.Utility
Imports Landador.Extensions

''' <summary>
''' Classe base del servizio
''' </summary>
Friend Class LandadorService
    Inherits ServiceBase

    Private mLandadorApplication As LandadorApplication

    Protected Overrides Sub OnStart(ByVal args() As String)
        Dim oThread As New Thread(AddressOf OnBackgroundStart)
        oThread.Start(Nothing)
    End Sub

    Protected Sub OnBackgroundStart(ByVal state As Object)
        startService()
    End Sub

    Private Sub startService()
        mLandadorApplication.ServiceLogger.WriteInfo(Risorse.TestiCommon.ServiceStarted.FormatWith(Me.ServiceName), True)
        With mLandadorApplication
            'Creo il server OPC
            .ServerOPC.Initialize(10, .Logger, Not .License.LicenzaWindowsServiceOK)
            'Inizializzo i tag
            .InitTags()
            'Leggo la configurazione
            .VariableProjectName.Value = mLandadorApplication.ServiceSetting.ProjectFile
            .LeggiFileConfigurazione()
            .UpdateVariableTags()

            If .ServiceSetting.StartChannelOnStart Then
                .StartServiceChannel()
            End If
            'Possibilità di avviare il service senza avviare l'applicazione
            If .ServiceSetting.StartAppOnStart Then
                .ApplicationIsStarted = True
            End If
        End With
    End Sub

    Protected Overrides Sub OnStop()
        mLandadorApplication.ApplicationIsStarted = False
        With mLandadorApplication
            'Se il server OPC ha client connessi allora attendo che si disconnettano da soli,
            'poi forzo la disconnessione e attendo che tutto si scarichi
            If .ServerOPC.ClientConnections > 0 Then
                Thread.Sleep(1500)
                .Logger.WriteInfo(Risorse.TestiCommon.OPC_RequestDisconnect, True)
                .ServerOPC.RequestDisconnect()
                Thread.Sleep(50)
                For i As Integer = 1 To 20
                    If .ServerOPC.ClientConnections = 0 Then Exit For
                    .ServiceLogger.WriteInfo(Risorse.TestiCommon.WaitingAppClosed.FormatWith(i), True)
                    Thread.Sleep(50)
                Next
            End If
            .Progetto.Dispose()

            'Fermo il canale dei servizi, aspettando al massimo 20 tentativi prima di obbligare a spegnere il servizio.
            If Not .StopServiceChannel() Then
                Thread.Sleep(50)
                For i As Integer = 1 To 20
                    If Communication.ServiceChannel.ServiceChannels.Count = 0 AndAlso .StopServiceChannel() Then Exit For
                    .ServiceLogger.WriteInfo(Risorse.TestiCommon.WaitingAppClosed2.FormatWith(i), True)
                    Thread.Sleep(120)
                Next
            End If

            .SaveServiceSetting()
            If Not .ServiceLogger Is Nothing Then
                With .ServiceLogger
                    .WriteInfo(Risorse.TestiCommon.ServiceStopped.FormatWith(Me.ServiceName), True)
                    .Flush()
                    .Dispose()
                End With
            End If
        End With

    End Sub

    Protected Overrides Sub OnContinue()
        MyBase.OnContinue()
    End Sub

    Protected Overrides Sub OnShutdown()
        MyBase.OnShutdown()
        With mLandadorApplication.ServiceLogger
            .WriteInfo(Risorse.TestiCommon.ServiceStopped2.FormatWith(Me.ServiceName), True)
        End With
        OnStop()

    End Sub

    Public Sub New(ma As LandadorApplication)
        mLandadorApplication = ma
        AutoLog = False
        CanShutdown = True
        ServiceName = "CALVERENService"
    End Sub

    ''' <summary>
    ''' Distruggo tutti i gestori di risorse eventualmente utilizzati
    ''' </summary>
    ''' <param name="disposing"></param>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub


End Class


<RunInstaller(True)>
Public Class ProjectInstaller
    Inherits Installer

    Public Sub New()
        MyBase.New()

        'Installers are used to install and uninstall server applications.
        'Override the Install, Commit, Rollback, and Uninstall methods as required for your
        'server application.
        TestServiceProcessInstaller = New ServiceProcessInstaller()
        TestServiceInstaller = New ServiceInstaller()

        With TestServiceProcessInstaller
            .Account = ServiceAccount.LocalSystem
            .Password = Nothing
            .Username = Nothing
        End With

        With TestServiceInstaller
            .Description = "Landador CALVEREN Service"
            .DisplayName = .Description
            .ServiceName = "CALVERENService"
            .StartType = ServiceStartMode.Automatic
        End With

        Me.Installers.AddRange(New System.Configuration.Install.Installer() {Me.TestServiceProcessInstaller, Me.TestServiceInstaller})

    End Sub

    Friend WithEvents TestServiceProcessInstaller As System.ServiceProcess.ServiceProcessInstaller
    Friend WithEvents TestServiceInstaller As System.ServiceProcess.ServiceInstaller

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
