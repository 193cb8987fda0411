' Defines a duplex WCF contract in which every session begins with Connect and ends with
' Disconnect. Apart from Connect, every call is one-way: the client never waits for a result.
' Anything the service sends back arrives through IServiceChannelCallback, such as settings,
' application status and log lines. GetSettings is marked non-initiating, so it is only accepted
' once Connect has opened the session.
Imports System.ServiceModel
Imports Landador.WelroFen

Namespace Communication
    <ServiceContract(Namespace:="http://Landador.Communication", SessionMode:=SessionMode.Required, CallbackContract:=GetType(IServiceChannelCallback))>
    Public Interface IServiceChannel
        ''' <summary>
        ''' Connect is the only two-way call, so the client blocks until it completes and a service
        ''' fault reaches the caller.
        ''' </summary>
        <OperationContract(IsOneWay:=False, IsInitiating:=True)>
        Sub Connect()

        ''' <summary>
        ''' Disconnect is terminating, so later calls on this session fail.
        ''' </summary>
        <OperationContract(IsOneWay:=True, IsTerminating:=True)>
        Sub Disconnect()

        <OperationContract(IsOneWay:=True, IsInitiating:=False)>
        Sub GetSettings()

        <OperationContract(IsOneWay:=True, IsTerminating:=False)>
        Sub SetSettings(ByVal serviceSetting As ServiceSettings)

        <OperationContract(IsOneWay:=True, IsTerminating:=False)>
        Sub StartApplication()

        <OperationContract(IsOneWay:=True, IsTerminating:=False)>
        Sub StopApplication()

        <OperationContract(IsOneWay:=True, IsTerminating:=False)>
        Sub RefreshApplication()

        <OperationContract(IsOneWay:=True, IsTerminating:=False)>
        Sub SetAppSettings(ByVal impLog As Landador.WelroFen.ImpostazioniLog)
    End Interface

    ''' <summary>
    ''' The service pushes to the client through these one-way methods, so the sender never waits on
    ''' the client.
    ''' </summary>
    Public Interface IServiceChannelCallback
        <OperationContract(IsOneWay:=True)>
        Sub ShutdownRequest()

        <OperationContract(IsOneWay:=True)>
        Sub ApplicationStatusChange(ByVal isStarted As Boolean, ByVal impLog As Landador.WelroFen.ImpostazioniLog)

        <OperationContract(IsOneWay:=True)>
        Sub SendSettings(ByVal serviceSetting As ServiceSettings)

        <OperationContract(IsOneWay:=True)>
        Sub SendLog(ByVal str As String, ByVal tipo As TipoLog)
    End Interface
End Namespace
