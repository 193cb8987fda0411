Imports System.Collections.Concurrent
Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.ServiceModel
Imports System.ServiceModel.Configuration
Imports System.Threading
Imports Landador
Imports Landador.Communication
Imports IServiceChannel = Landador.Communication.IServiceChannel
Imports Landador.Driver
Imports Landador.Extensions
Imports Landador.WelroFen

''' <summary>A client of the service channel: it keeps what the service sends back.</summary>
Public Class ChannelClient
    Implements IServiceChannelCallback
    Public ReadOnly Settings As New ConcurrentQueue(Of ServiceSettings)
    Public ReadOnly Started As New ConcurrentQueue(Of Boolean)
    Public ReadOnly Logs As New ConcurrentQueue(Of KeyValuePair(Of TipoLog, String))

    Public Sub ShutdownRequest() Implements IServiceChannelCallback.ShutdownRequest
    End Sub

    Public Sub ApplicationStatusChange(isStarted As Boolean, impLog As ImpostazioniLog) Implements IServiceChannelCallback.ApplicationStatusChange
        Started.Enqueue(isStarted)
    End Sub

    Public Sub SendSettings(serviceSetting As ServiceSettings) Implements IServiceChannelCallback.SendSettings
        Settings.Enqueue(serviceSetting)
    End Sub

    Public Sub SendLog(str As String, tipo As TipoLog) Implements IServiceChannelCallback.SendLog
        Logs.Enqueue(New KeyValuePair(Of TipoLog, String)(tipo, str))
    End Sub
End Class

''' <summary>The program as its own process: under mono-service (the service, its settings and log in the shared folder) and started by hand.</summary>
Public Class ServiceTests
    Implements IClassFixture(Of FanBus)
    Private ReadOnly mBus As FanBus
    Private Shared ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory
    Private Shared ReadOnly SharedFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "Landador", "Landador.OPCServer")
    Private Shared ReadOnly ServiceLog As String = Path.Combine(SharedFolder, "Landador.OPCServerSrv.log")

    Public Sub New(bus As FanBus)
        mBus = bus
    End Sub

    Private Shared Function WaitFor(done As Func(Of Boolean), Optional seconds As Double = 20) As Boolean
        Dim t0 = DateTime.Now
        While Not done() AndAlso (DateTime.Now - t0).TotalSeconds < seconds
            Thread.Sleep(100)
        End While
        Return done()
    End Function

    ''' <summary>Starts a program of the test's folder, with its own port for the OPC stand-in's line server.</summary>
    Private Shared Function Start(program As String, args As String, Optional opcPort As Integer = 0) As Process
        Dim psi As New ProcessStartInfo(program, args) With {.UseShellExecute = False, .WorkingDirectory = Bin}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("WTOPCSVR_PORT") = opcPort.ToString
        Return Process.Start(psi)
    End Function

    Private Shared Function Length(file As String) As Long
        Return If(IO.File.Exists(file), New FileInfo(file).Length, 0L)
    End Function

    ''' <summary>The value of an OPC tag, read as an OPC client through the stand-in's line server.</summary>
    Private Shared Function ReadTag(port As Integer, name As String) As String
        Using c As New TcpClient("127.0.0.1", port), r As New StreamReader(c.GetStream()), w As New StreamWriter(c.GetStream()) With {.AutoFlush = True}
            w.WriteLine("READ " & name)
            Return r.ReadLine().Split(" "c).Last()
        End Using
    End Function

    ''' <summary>The service channel's address in the program's config file.</summary>
    Private Shared Function ConfiguredAddress() As EndpointAddress
        Dim config = ConfigurationManager.OpenExeConfiguration(Path.Combine(Bin, "Landador.OPCServer.exe"))
        Return New EndpointAddress(ServiceModelSectionGroup.GetSectionGroup(config).Services.Services(0).Endpoints(0).Address)
    End Function

    Private Shared Function Connect(client As ChannelClient, ByRef channel As IServiceChannel) As Boolean
        Try
            channel = New DuplexChannelFactory(Of IServiceChannel)(New InstanceContext(client), New NetTcpBinding(SecurityMode.None), ConfiguredAddress()).CreateChannel()
            channel.Connect()
            Return True
        Catch ex As Exception ' refused until the service listens
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Under mono-service the program polls the fan of the project named in its service settings
    ''' and publishes IsRunning to OPC clients; a client of the configured endpoint reads the
    ''' settings, stops and starts the driver and gets its log; SIGTERM stops the service, whose log
    ''' says so. The connection waits 200 ms between requests: Mono's net.tcp client takes at most
    ''' 20 callbacks a second (see README).
    ''' </summary>
    <Fact>
    Public Sub ServiceRunsTheProjectAndAnswersItsChannel()
        Dim dir = Path.Combine(Path.GetTempPath(), "svc-" & System.Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim project As New Project, file = Path.Combine(dir, "fans.mosX")
        Dim conn As New Connessione With {.Name = "Fans", .TipoConnessione = TipiConnessione.ConnTCP, .HostRemoto = "127.0.0.1", .PortaRemota = mBus.Port, .WatchTime = 1, .Delay = 200}
        conn.Dispositivi.Add(New Dispositivo With {.Name = "Fan1", .Indirizzo = 1, .IndirizzoGruppo = 1, .Attivo = True})
        project.Connessioni.Add(conn)
        project.Save(file)
        Dim settings As New ServiceSettings(Path.Combine(SharedFolder, "Landador.OPCServerSrv.ini")) With {.ProjectFile = file}
        settings.Save()
        Dim logFrom = Length(ServiceLog)
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start() : Dim opcPort = CType(free.LocalEndpoint, IPEndPoint).Port : free.Stop()

        Dim service = Start("mono-service", $"--no-daemon -d:{Bin} -l:{dir}/lock Landador.OPCServer.exe", opcPort)
        Try
            Dim client As New ChannelClient, channel As IServiceChannel = Nothing
            Assert.True(WaitFor(Function() Connect(client, channel)), "no service channel")
            channel.GetSettings()
            Assert.True(WaitFor(Function() client.Settings.Any), "no settings")
            Assert.Equal(file, client.Settings.First.ProjectFile)
            Assert.True(WaitFor(Function() mBus.Lines.Any(Function(l) l.Contains("fan 1/1"))), "no polling")
            Assert.Equal("True", ReadTag(opcPort, "IsRunning"))

            channel.StopApplication()
            Assert.True(WaitFor(Function() client.Started.Contains(False)), "not stopped")
            Dim frames = mBus.Lines.Count
            Thread.Sleep(600)
            Assert.Equal(frames, mBus.Lines.Count)
            Assert.Equal("False", ReadTag(opcPort, "IsRunning"))
            channel.StartApplication()
            Assert.True(WaitFor(Function() client.Started.Contains(True) AndAlso mBus.Lines.Count > frames), "not started again")
            Assert.Contains(client.Logs, Function(l) l.Key = TipoLog.Dati)
            Assert.Contains(client.Logs, Function(l) l.Key = TipoLog.Info AndAlso l.Value = Risorse.TestiCommon.strOPCServer4)
            channel.Disconnect()
            CType(channel, IClientChannel).Abort() ' Mono's duplex client does not close
        Finally
            Process.Start("sh", $"-c ""kill {service.Id}""").WaitForExit() ' SIGTERM stops a mono-service
            Assert.True(service.WaitForExit(30000), "service still running")
        End Try
        Using s = IO.File.Open(ServiceLog, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New StreamReader(s)
            s.Position = logFrom
            Assert.Contains(Risorse.TestiCommon.ServiceStopped.FormatWith("CALVERENService"), r.ReadToEnd())
        End Using
    End Sub

    ''' <summary>Started by hand, not by mono-service, the program stays in its window and starts no service.</summary>
    <Fact>
    Public Sub OtherStartsOpenTheWindow()
        Dim logFrom = Length(ServiceLog)
        Dim window = Start("mono", "Landador.OPCServer.exe")
        Try
            Assert.False(window.WaitForExit(5000))
        Finally
            window.Kill()
        End Try
        Assert.Equal(logFrom, Length(ServiceLog))
    End Sub
End Class
