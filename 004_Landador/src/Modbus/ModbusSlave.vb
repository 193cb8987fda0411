' Acts as a Modbus slave that answers masters over TCP, UDP or a serial line from its memory
' areas. Connect either starts a listener thread (doListen) for TCP and UDP or opens a COM2 serial
' link with event handlers. Every incoming frame goes through getResponse, which validates and
' parses it with DriverMBSlave, finds the memory area by slave address and data model, and builds
' a reply or an exception response, adding a CRC on serial. Log, ConnectedChanged and
' VariablesChanged are raised directly or marshalled through Target, and are also forwarded to the
' parent ModbusSlaves. Disconnect tears down clients, the listener or the COM link, and an
' inactivity timer reconnects a silent serial link.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports System.Timers
Imports System.Xml.Serialization
Imports Landador.Driver
Imports Landador.DriverIO
Imports Landador.Log
Imports Landador.Win32

Namespace Modbus
Partial Public Class ModbusSlave


  ''' <summary>
  ''' LocalPort ignores values outside this range and keeps the previous port, which defaults to
  ''' 502.
  ''' </summary>
  Public Const PortaLocaleMin As Integer = 1
  Public Const PortaLocaleMax As Integer = 65535

  ''' <summary>
  ''' MaxByteData ignores values outside this range. getMemoryArea compares it with the payload of a
  ''' request: elementsNumber \ 8 bytes for coils and elementsNumber * 2 bytes for registers.
  ''' </summary>
  Public Const MaxByteDataMin As Integer = 2
  Public Const MaxByteDataMax As Integer = 250

  Friend Const MAX_LENGTH As Integer = 8

  Friend Const MAX_VAR As Integer = 8
  Friend Const MAX_MINUTES As Long = 30
  ''' <summary>
  ''' Tick period of mSerialInactivityTimer in milliseconds. Each tick checks for 30 seconds without
  ''' a frame, so a silent link is restarted after roughly 30 to 35 seconds.
  ''' </summary>
  Public Const SerialInactivityInterval As Double = 5000

  Private mName As String
  Private mDescription As String
  Private mActive As Boolean = True

  Private mConnectionType As ConnectionType

  Private mLocalPort As Integer = 502
  Private mSerialPort As Integer = 1
  Private mBaudRate As Integer = 9600
  Private mStopBits As StopBitEnum = StopBitEnum.One
  Private mParity As ParityEnum = ParityEnum.None
  ''' <summary>
  ''' Connect raises any value below 3 to 3 before it passes the value to SetTimeouts.
  ''' </summary>
  Private mReadIntervalTimeout As Integer = 1

  ''' <summary>
  ''' Has no initializer, so it is 0 until set, and that value goes unchanged to mCOM.Connect.
  ''' </summary>
  Private mDataBits As Integer


  Private ReadOnly mResetCOM As Boolean = True
  ''' <summary>
  ''' Always False, so dataLog writes frames as hyphenated hex pairs from BitConverter, such as
  ''' 01-03-00-00.
  ''' </summary>
  Private ReadOnly mIsASCII As Boolean = False

  Public Event ConnectedChanged As EventHandler
  Public Event Log As LogHandler

  Private mParent As ModbusSlaves = Nothing
  ''' <summary>
  ''' Holds the accepted TCP masters. The listener thread adds to it, and the connection callbacks
  ''' and Disconnect remove from it. ClientNumber reports its count.
  ''' </summary>
  Private ReadOnly mClients As List(Of TCPConnection) = New List(Of TCPConnection)
  Private mTcpListener As TcpListener
  Private mUdpClient As UdpClient
  Private mListenerThread As Thread
  Private mCOM As COM2
  ''' <summary>
  ''' When set, the three events are delivered through BeginInvoke on this object. When Nothing,
  ''' they are raised synchronously on whichever thread reports them. The value is also handed to
  ''' COM2 and to Variable.OnUpdated.
  ''' </summary>
  Private mTarget As System.ComponentModel.ISynchronizeInvoke
  Private WithEvents mSerialInactivityTimer As System.Timers.Timer = New System.Timers.Timer(SerialInactivityInterval)
  ''' <summary>
  ''' Set by Connect and after each serial frame is handled without error. The inactivity check
  ''' measures from this value.
  ''' </summary>
  Private mTimeDataReceived As DateTime

  ''' <summary>
  ''' LogEvent is the event's backing delegate. It is tested so that BeginInvoke runs only when a
  ''' handler is attached. The parent is notified synchronously in either case.
  ''' </summary>
  Friend Sub OnLog(ByVal message As String, ByVal type As LogType)

    Dim tmp As Landador.Log.LogEventArgs = New Landador.Log.LogEventArgs(message, type)


    If mTarget Is Nothing Then
      RaiseEvent Log(Me, tmp)
    ElseIf LogEvent IsNot Nothing Then
      mTarget.BeginInvoke(LogEvent, New Object() {Me, tmp})
    End If

    If mParent IsNot Nothing Then
      mParent.OnLog(Me, message, type)
    End If
  End Sub

  ''' <summary>
  ''' This helper and the ones below only fix the LogType that is passed to OnLog.
  ''' </summary>
  Friend Sub OnLogWarning(ByVal message As String)
    OnLog(message, LogType.WARNING)
  End Sub


  Friend Sub OnLogData(ByVal message As String)
    OnLog(message, LogType.DATA)
  End Sub

  Friend Sub OnLogError(ByVal message As String)
    OnLog(message, LogType.ERROR)
  End Sub


  Friend Sub OnLogException(ByVal message As String)
    OnLog(message, LogType.EXCEPTION)

  End Sub


  Friend Sub OnLogInfo(ByVal message As String)
    OnLog(message, LogType.INFO)
  End Sub


  Friend Sub OnLogTrace(ByVal message As String)
    OnLog(message, LogType.TRACE)
  End Sub


  ''' <summary>
  ''' Follows the same delivery pattern as OnLog. It is called after each listener start attempt, on
  ''' serial connect and error, and at the end of every Disconnect.
  ''' </summary>
  Protected Sub OnConnectedChanged()

    Dim e As EventArgs = System.EventArgs.Empty

    If mTarget Is Nothing Then
      RaiseEvent ConnectedChanged(Me, e)
    ElseIf ConnectedChangedEvent IsNot Nothing Then
      mTarget.BeginInvoke(ConnectedChangedEvent, New Object() {Me, e})
    End If

    If mParent IsNot Nothing Then
      mParent.OnConnectedChanged(Me)
    End If
  End Sub

  Public Event VariablesChanged As VariablesChangedHandler

  ''' <summary>
  ''' Raises one event for the whole list, then notifies each variable with the same target, then
  ''' the parent. checkVariableChanged calls this even when nothing overlapped, so handlers can
  ''' receive an empty list.
  ''' </summary>
  Protected Friend Sub OnVariableChanged(ByVal vars As List(Of Variable))

    Dim e As VariablesChangedEventArgs = New VariablesChangedEventArgs(vars)

    If mTarget Is Nothing Then
      RaiseEvent VariablesChanged(Me, e)
    ElseIf VariablesChangedEvent IsNot Nothing Then
      mTarget.BeginInvoke(VariablesChangedEvent, New Object() {Me, e})
    End If


    For Each var As Variable In vars
      var.OnUpdated(mTarget)
    Next

    If mParent IsNot Nothing Then
      mParent.OnVariableChanged(Me, vars)
    End If
  End Sub

  Public Property Name As String
    Get
      Return mName
    End Get
    Set(ByVal value As String)
      mName = value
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

  Public Property Active As Boolean
    Get
      Return mActive
    End Get
    Set(ByVal value As Boolean)
      mActive = value
    End Set
  End Property


  Public Property ConnectionType As ConnectionType
    Get
      Return mConnectionType
    End Get
    Set(ByVal value As ConnectionType)
      mConnectionType = value
    End Set
  End Property

  Public Property LocalPort As Integer
    Get
      Return mLocalPort
    End Get
    Set(ByVal value As Integer)
      If value >= PortaLocaleMin AndAlso value <= PortaLocaleMax Then mLocalPort = value
    End Set
  End Property
  Public Property SerialPort As Integer
    Get
      Return mSerialPort
    End Get
    Set(ByVal value As Integer)
      mSerialPort = value
    End Set
  End Property

  Public Property BaudRate As Integer
    Get
      Return mBaudRate
    End Get
    Set(ByVal value As Integer)
      mBaudRate = value
    End Set
  End Property
  Public Property DataBits As Integer
    Get
      Return mDataBits
    End Get
    Set(ByVal value As Integer)
      mDataBits = value
    End Set
  End Property

  Public Property StopBits As StopBitEnum
    Get
      Return mStopBits
    End Get
    Set(ByVal value As StopBitEnum)
      mStopBits = value
    End Set
  End Property

  Public Property Parity As ParityEnum
    Get
      Return mParity
    End Get
    Set(ByVal value As ParityEnum)
      mParity = value
    End Set
  End Property


  Public Property ReadIntervalTimeout As Integer
    Get
      Return mReadIntervalTimeout
    End Get
    Set(ByVal value As Integer)
      mReadIntervalTimeout = value
    End Set
  End Property


  Private mIsWritePermitted As IsWritePermitted = Nothing

  <XmlIgnore()>
  Public Property IsWritePermitted As IsWritePermitted
    Get
      Return mIsWritePermitted
    End Get
    Set(ByVal value As IsWritePermitted)
      mIsWritePermitted = value
    End Set
  End Property

  Private mMaxByteData As Integer = MaxByteDataMax

  Public Overridable Property MaxByteData As Integer
    Get
      Return mMaxByteData
    End Get
    Set(ByVal value As Integer)
      If value >= MaxByteDataMin AndAlso value <= MaxByteDataMax Then mMaxByteData = value
    End Set
  End Property
  Friend Property Parent As ModbusSlaves
    Get
      Return mParent
    End Get
    Set(ByVal value As ModbusSlaves)
      mParent = value
    End Set
  End Property

  Public ReadOnly Property ClientNumber As Integer
    Get
      Return mClients.Count
    End Get
  End Property

  <XmlIgnore()>
  Public Property Target As System.ComponentModel.ISynchronizeInvoke
    Get
      Return mTarget
    End Get
    Set(ByVal value As System.ComponentModel.ISynchronizeInvoke)
      mTarget = value
    End Set
  End Property


  ''' <summary>
  ''' TCP and UDP count as connected while the socket object exists and no disconnect is in
  ''' progress. Serial only checks that mCOM exists, so it stays True while mIsError is set. Any
  ''' other ConnectionType returns the Boolean default, False.
  ''' </summary>
  Public ReadOnly Property IsConnected As Boolean
    Get

      Select Case mConnectionType
        Case ConnectionType.TCP
          Return mTcpListener IsNot Nothing AndAlso Not mIsDisconnecting
        Case ConnectionType.UDP
          Return mUdpClient IsNot Nothing AndAlso Not mIsDisconnecting
        Case ConnectionType.Serial
          Return mCOM IsNot Nothing

      End Select


    End Get
  End Property
  Private mIsError As Boolean = False


  ''' <summary>
  ''' Only the serial link reports errors here. mConn_Error sets the flag, and Connect and
  ''' mConn_Connected clear it.
  ''' </summary>
  Public ReadOnly Property IsError As Boolean
    Get


      If mConnectionType = ConnectionType.Serial Then
        Return mIsError
      Else
        Return False
      End If

    End Get

  End Property
  ''' <summary>
  ''' Disconnect sets this before it closes the listener or the UDP client. The blocking Accept or
  ''' Receive then throws, the When IsConnected filters fail, and the outer catch of doListen clears
  ''' the flag without logging.
  ''' </summary>
  Private mIsDisconnecting As Boolean = False
  ' Attention: this method serializes and deserializes, but not all objects are serialized (for example mCOM is not serializable, so it is not deserialized)
  Public Function DeepClone() As ModbusSlave

    ' Only public read/write state reaches the copy. XmlIgnore members such as Target and
    ' IsWritePermitted, the Friend Parent and the live connection objects come back at their
    ' defaults.
    Dim mStream As System.IO.MemoryStream = New System.IO.MemoryStream()
    Dim tmp As XmlSerializer = New XmlSerializer(Me.GetType())
    tmp.Serialize(mStream, Me)
    mStream.Position = 0
    Return tmp.Deserialize(mStream)
  End Function

  Public Sub New()

    ' The area collection is created once and given this slave. The field is ReadOnly, so the
    ' instance is never replaced.
    mMemoryAreas = New MemoryAreas(Me)

  End Sub


  ''' <summary>
  ''' Runs on mListenerThread. It binds the IPv6 any-address in dual mode, so IPv4 masters are
  ''' served too, and then blocks in Accept or Receive until Disconnect closes the socket.
  ''' </summary>
  Private Sub doListen()

    Try

      Select Case mConnectionType

        Case ConnectionType.TCP
          Dim localEndPoint As IPEndPoint = New IPEndPoint(IPAddress.IPv6Any, mLocalPort)
          mTcpListener = New TcpListener(localEndPoint)
          mTcpListener.Server.DualMode = True
          Try
            mTcpListener.Start()

          Catch ex As Exception

            OnLogError(ex.Message)
            mTcpListener = Nothing
            Exit Sub
          Finally
            ' Runs whether Start succeeded or failed. On failure mTcpListener is already Nothing,
            ' so handlers see IsConnected as False.
            OnConnectedChanged()
          End Try

          While True
            Try

              ' Each accepted socket is wrapped and added before its handlers are attached, and
              ' Receive is called last, so the first request is read only once mConn_DataReceived
              ' can answer it.
              Dim client As TCPConnection = New TCPConnection(Nothing, mTcpListener.AcceptTcpClient(), 300)
              OnLogInfo("Master Modbus Connected: " & client.Client.Client.RemoteEndPoint.ToString())
              mClients.Add(client)
              AddHandler client.DataReceived, AddressOf mConn_DataReceived
              AddHandler client.Disconnected, AddressOf mConn_Disconnected
              AddHandler client.Error, AddressOf mConn_Error
              client.Receive()
            Catch ex As Exception When IsConnected
              ' A master that went away before it was taken in is logged and the next one accepted;
              ' only Disconnect ends the loop.
              OnLogException(ex.ToString())
            End Try

          End While


        Case ConnectionType.UDP

          Dim end_point As IPEndPoint = New IPEndPoint(IPAddress.IPv6Any, mLocalPort)
          Try
            mUdpClient = New UdpClient(AddressFamily.InterNetworkV6)
            mUdpClient.Client.DualMode = True
            mUdpClient.Client.Bind(end_point)
          Catch ex As Exception
            mUdpClient = Nothing
            OnLogError(ex.Message)
            Exit Sub
          Finally
            OnConnectedChanged()
          End Try

          ' Receive fills this ByRef endpoint with the sender's address, so each reply goes back
          ' to the master that sent the datagram.
          Dim remoteEndPoint As IPEndPoint = New IPEndPoint(IPAddress.IPv6Any, mLocalPort)

          While True
            Try
              Dim b As Byte() = mUdpClient.Receive(remoteEndPoint)
              Dim r As Byte() = getResponse(b)
              ' getResponse returns an empty array for error codes of 1000 and above, which are
              ' logged but not answered. In that case no datagram is sent.
              If r.Length > 0 Then
                dataLog(r, True, mIsASCII)
                mUdpClient.Send(r, r.Length, remoteEndPoint)
              End If
            Catch ex As Exception When IsConnected
              ' A request that fails, or a reset that Receive reports after a master went away, is
              ' logged and the next datagram read; only Disconnect ends the loop.
              OnLogException(ex.ToString())
            End Try

          End While
        Case ConnectionType.Serial


      End Select

    Catch ex As Exception

      ' Exceptions that reach this catch while still connected are logged. A failure caused by
      ' Disconnect only clears mIsDisconnecting, which lets a later Connect report as connected
      ' again.
      If IsConnected Then
        OnLogException(ex.ToString())

      Else
        mIsDisconnecting = False
      End If

    End Try

  End Sub

  ''' <summary>
  ''' The serial link opened. The error flag is cleared, the first read is armed and listeners are
  ''' told the state changed.
  ''' </summary>
  Private Sub mConn_Connected(sender As Object, e As EventArgs)

    mIsError = False
    mCOM.Receive()
    OnConnectedChanged()


  End Sub

  ''' <summary>
  ''' On serial, an error only sets the flag and reports it. mCOM is kept, so IsConnected stays True
  ''' and the inactivity timer may later restart the link. On TCP, only the failing master is closed
  ''' and dropped.
  ''' </summary>
  Private Sub mConn_Error(ByVal sender As Object, ByVal e As MsgEventArgs)

    If mConnectionType = Modbus.ConnectionType.Serial Then

      mIsError = True

      OnLogError(e.Message)
      OnConnectedChanged()

    Else

      Dim conn As TCPConnection = CType(sender, TCPConnection)
      OnLogError(e.Message)
      ' The end point of a master that reset the connection can no longer be read; the
      ' connection is still closed and dropped.
      Try
        If conn.Client IsNot Nothing AndAlso conn.Client.Client.RemoteEndPoint IsNot Nothing Then
          OnLogInfo("Master Modbus Disconnected: " & conn.Client.Client.RemoteEndPoint.ToString())
        End If
      Catch ex As SocketException
      End Try

      conn.Close()
      RemoveHandler conn.DataReceived, AddressOf mConn_DataReceived
      RemoveHandler conn.Disconnected, AddressOf mConn_Disconnected
      RemoveHandler conn.Error, AddressOf mConn_Error

      Try
        mClients.Remove(conn)
      Catch ex As Exception
        OnLogError(ex.ToString)
      End Try

    End If

  End Sub

  ''' <summary>
  ''' A serial read that timed out is re-armed, so the port keeps listening between requests.
  ''' </summary>
  Private Sub mConn_TimeOut(ByVal sender As Object, ByVal e As EventArgs)
    mCOM.Receive()
  End Sub

  ''' <summary>
  ''' Logs the request, validates it, parses it into its fields, checks data limits, and finds a
  ''' memory area before the area-specific overload builds the reply. The result is empty when
  ''' nothing should be sent.
  ''' </summary>
  Private Function getResponse(ByVal b As Byte()) As Byte()

    Dim slaveAddress As Byte
    Dim fc As FunctionCode
    Dim startingAddress As UInt16
    Dim elementsNumber As UInt16
    Dim byteNumber As Integer
    Dim value As UInt16

    dataLog(b, False, mIsASCII)
    Dim tmpError As DriverMBSlave.ErrorsEnum = DriverMBSlave.IsValidCommand(mConnectionType, b)
    Dim response As Byte() = {}

    If tmpError = DriverMBSlave.ErrorsEnum.NoError Then
      DriverMBSlave.ParseCommand(mConnectionType, b, slaveAddress, fc, startingAddress, elementsNumber, byteNumber, value)

      ' Diagnostics returns a copy of the request. It returns before the CRC step, so a serial
      ' echo carries the request's own CRC.
      If fc = FunctionCode.Diagnostics Then
        Dim b1 As Byte() = New Byte(b.Length - 1) {}
        Array.Copy(b, 0, b1, 0, b.Length)
        Return b1
      End If

      tmpError = DriverMBSlave.IsDataLimitOK(fc, startingAddress, elementsNumber)

      If tmpError = DriverMBSlave.ErrorsEnum.NoError Then


        Dim memoryArea As MemoryArea = getMemoryArea(slaveAddress, fc, startingAddress, elementsNumber)
        If memoryArea IsNot Nothing Then
          response = getResponse(memoryArea, b, fc, startingAddress, elementsNumber, byteNumber, value)
        Else
          ' On serial, a request with no matching area leaves tmpError as NoError and the response
          ' empty, so nothing is answered. TCP and UDP return an Illegal Data Address exception
          ' instead.
          If mConnectionType <> Modbus.ConnectionType.Serial Then
            tmpError = DriverMBSlave.ErrorsEnum.IllegalDataAddress
          End If
        End If
      End If

    End If

    If tmpError <> DriverMBSlave.ErrorsEnum.NoError Then

      ' Codes below 1000 become Modbus exception responses. Higher codes are only logged, which
      ' leaves the response empty.
      If tmpError < 1000 Then
        response = DriverMBSlave.GetErrorResponse(mConnectionType, b, tmpError)
      Else
        OnLogError("Error: " & tmpError.ToString())
      End If

    End If
    If response.Length > 0 AndAlso Me.ConnectionType = Modbus.ConnectionType.Serial Then

      ' Overwrites the last two bytes with the CRC of the bytes before them. For an 8-byte reply,
      ' the CRC of bytes 0 to 5 goes into bytes 6 and 7, so the response builders must already
      ' reserve that space.
      Array.Copy(DriverCommon.CRC(response, response.Length - 2), 0, response, response.Length - 2, 2)

    End If
    Return response


  End Function

  ''' <summary>
  ''' Handles DataReceived from TCP connections and from the COM link alike. After any reply, it
  ''' re-arms that link's Receive so the next request is read.
  ''' </summary>
  Private Sub mConn_DataReceived(sender As Object, e As DataEventArgs)


    Try
      Dim bytes As Byte() = e.Bytes

      Dim data As Byte() = getResponse(bytes)


      Select Case mConnectionType

        Case ConnectionType.TCP

          If data.Length > 0 Then
            dataLog(data, True, mIsASCII)
            CType(sender, TCPConnection).Send(data)
          End If
          CType(sender, TCPConnection).Receive()

        Case ConnectionType.Serial


          If data.Length > 0 Then
            dataLog(data, True, mIsASCII)
            mCOM.Send(data)
          End If
          mCOM.Receive()
          ' Only reached on success. A frame that throws skips this, so a stream of failing
          ' requests still counts as inactivity.
          mTimeDataReceived = Now


      End Select


    Catch ex As Exception

      OnLogException(ex.ToString())
      ' A request that fails is logged, and the link reads the next one as after a reply.
      If mConnectionType = ConnectionType.TCP Then
        CType(sender, TCPConnection).Receive()
      Else
        mCOM.Receive()
      End If
    End Try
  End Sub


  ''' <summary>
  ''' A master that closed normally is logged, closed, unhooked and removed, mirroring the TCP
  ''' branch of mConn_Error.
  ''' </summary>
  Private Sub mConn_Disconnected(ByVal sender As Object, ByVal e As EventArgs)

    Dim conn As TCPConnection = CType(sender, TCPConnection)
    OnLogInfo("Master Modbus Disconnected: " & conn.Client.Client.RemoteEndPoint.ToString())
    conn.Close()
    RemoveHandler conn.DataReceived, AddressOf mConn_DataReceived
    RemoveHandler conn.Disconnected, AddressOf mConn_Disconnected
    RemoveHandler conn.Error, AddressOf mConn_Error
    mClients.Remove(conn)

  End Sub
  ''' <summary>
  ''' Any code not listed, including ReadInputRegisters, maps to InputRegisters.
  ''' </summary>
  Private Shared Function getDataModel(ByVal fc As FunctionCode) As DataModel

    Select Case fc
      Case FunctionCode.ReadCoilStatus, FunctionCode.ForceSingleCoil, FunctionCode.ForceMultipleCoils
        Return DataModel.OutputCoils

      Case FunctionCode.ReadInputStatus
        Return DataModel.InputCoils

      Case FunctionCode.ReadHoldingRegisters, FunctionCode.PresetSingleRegister, FunctionCode.PresetMultipleRegisters
        Return DataModel.HoldingRegisters

      Case Else
        Return DataModel.InputRegisters
    End Select
  End Function

  ''' <summary>
  ''' Takes the first area whose address and data model match, then bounds-checks the request
  ''' against it. For example, a coil area of Length 100 rejects start 95 with count 10, because 105
  ''' exceeds 100.
  ''' </summary>
  Private Function getMemoryArea(ByVal slaveAddress As Integer, ByVal fc As FunctionCode, ByVal startingAddress As Integer, ByVal elementsNumber As UInt16) As MemoryArea

    Dim tmp As MemoryArea = Nothing

    For Each mA In mMemoryAreas
      If mA.Address = slaveAddress AndAlso mA.Type = getDataModel(fc) Then

        tmp = mA
        Exit For
      End If
    Next

    If tmp Is Nothing Then
      Return Nothing
    End If

    Select Case fc
      Case FunctionCode.ReadCoilStatus, FunctionCode.ReadInputStatus, FunctionCode.ForceSingleCoil,
           FunctionCode.ForceMultipleCoils

        ' With the default MaxByteData of 250, a read of 2007 coils passes because 2007 \ 8 = 250,
        ' while a read of 2008 coils gives 251 and is rejected.
        If tmp.Length < startingAddress + elementsNumber OrElse MaxByteData < elementsNumber \ 8 Then tmp = Nothing

      Case FunctionCode.ReadHoldingRegisters, FunctionCode.ReadInputRegisters, FunctionCode.PresetSingleRegister,
           FunctionCode.PresetMultipleRegisters

        ' A register range ending past 65535 is rejected. For example, start 65530 with count 10
        ' ends at 65539. A count of 126 registers needs 252 bytes, which exceeds the default 250.
        If startingAddress + elementsNumber - 1 > PortaLocaleMax Then
          tmp = Nothing
        ElseIf tmp.Length < startingAddress + elementsNumber OrElse MaxByteData < elementsNumber * 2 Then
          tmp = Nothing
        End If

    End Select

    Return tmp

  End Function

  ''' <summary>
  ''' Does nothing when already connected or inactive. For TCP and UDP it returns at once, and
  ''' ConnectedChanged comes later from the listener thread. For serial, all handlers are attached
  ''' before mCOM.Connect.
  ''' </summary>
  Public Sub Connect()

    If IsConnected OrElse Not mActive Then Exit Sub

    Select Case mConnectionType

      Case ConnectionType.TCP, ConnectionType.UDP

        mListenerThread = New Thread(AddressOf doListen)
        mListenerThread.Start()

      Case ConnectionType.Serial

        mIsError = False

        mCOM = New COM2(mTarget)


        AddHandler mCOM.Error, AddressOf mConn_Error
        AddHandler mCOM.Exception, AddressOf mConn_Error
        AddHandler mCOM.Connected, AddressOf mConn_Connected
        AddHandler mCOM.DataReceived, AddressOf mConn_DataReceived
        AddHandler mCOM.TimeOut, AddressOf mConn_TimeOut


        ' Raised through the property, so the value 3 stays stored on this instance.
        If ReadIntervalTimeout < 3 Then ReadIntervalTimeout = 3

        mCOM.SetTimeouts(ReadIntervalTimeout, 0, 1000000, 1, 5000) ' mi = mr * N * 1000/baud rate

        ' mCOM uses this delegate to decide when a buffered serial frame is complete.
        mCOM.CheckIncomingData = AddressOf checkIncomingData
        mCOM.Connect(String.Empty, 0, mSerialPort, mBaudRate, mDataBits, mStopBits, mParity)
        ' The timer and the timestamp restart together, so the 30-second window counts from this
        ' connect.
        mSerialInactivityTimer.AutoReset = True
        mSerialInactivityTimer.Start()
        mTimeDataReceived = Now

    End Select
  End Sub

  ''' <summary>
  ''' Does nothing when IsConnected is False. Otherwise it releases only the resources of the
  ''' current ConnectionType and always ends by raising ConnectedChanged.
  ''' </summary>
  Public Sub Disconnect()


    If Not IsConnected Then Exit Sub

    Select Case mConnectionType

      Case ConnectionType.TCP

        ' Handlers are removed before Close, so closing a master does not call back into
        ' mConn_Disconnected or mConn_Error.
        For Each client As TCPConnection In mClients
          ' As in mConn_Error, a master that reset the connection is closed without its end point.
          Try
            OnLogInfo("Master Modbus Disconnected: " & client.Client.Client.RemoteEndPoint.ToString())
          Catch ex As SocketException
          End Try
          RemoveHandler client.DataReceived, AddressOf mConn_DataReceived
          RemoveHandler client.Disconnected, AddressOf mConn_Disconnected
          RemoveHandler client.Error, AddressOf mConn_Error

          client.Close()
        Next
        mClients.Clear()

        If mTcpListener IsNot Nothing Then
          ' Set before Stop, so the pending AcceptTcpClient failure on the listener thread is not
          ' logged as an error.
          mIsDisconnecting = True
          mTcpListener.Stop()
          mTcpListener = Nothing

        End If
      Case ConnectionType.UDP

        If mUdpClient IsNot Nothing Then
          mIsDisconnecting = True
          mUdpClient.Close()
          mUdpClient = Nothing

        End If

      Case ConnectionType.Serial
        If mCOM IsNot Nothing Then

          RemoveHandler mCOM.Error, AddressOf mConn_Error
          RemoveHandler mCOM.Exception, AddressOf mConn_Error
          RemoveHandler mCOM.Connected, AddressOf mConn_Connected
          RemoveHandler mCOM.DataReceived, AddressOf mConn_DataReceived
          RemoveHandler mCOM.TimeOut, AddressOf mConn_TimeOut

          mSerialInactivityTimer.Stop()
          mCOM.Disconnect()
          mCOM = Nothing
        End If
    End Select
    OnConnectedChanged()
  End Sub

  ''' <summary>
  ''' Forwards the simulation step to every memory area in order.
  ''' </summary>
  Public Sub SimulationUpdate()

    For Each mA In mMemoryAreas

      mA.SimulationUpdate()
    Next

  End Sub
  Private Function checkIncomingData(ByVal bytes As Byte()) As Integer

    ' Buffers shorter than MAX_LENGTH always return -3 without being validated. A buffer that
    ' forms a valid command returns -2; any other ends when the line goes quiet (-1), so a bad CRC
    ' is logged and the next frame read afresh. mCOM reads these codes through CheckIncomingData.
    If bytes.Length < MAX_LENGTH Then
      Return -3

    ElseIf DriverMBSlave.IsValidCommand(ConnectionType.Serial, bytes) = DriverMBSlave.ErrorsEnum.NoError Then
      Return -2

    Else
      Return -1
    End If
  End Function


  Private Sub dataLog(ByVal bytes As Byte(), ByVal send As Boolean, ByVal isASCII As Boolean)

    If isASCII Then
      dataLog(System.Text.Encoding.ASCII.GetString(bytes), send)
    Else
      dataLog(System.BitConverter.ToString(bytes), send)
    End If

  End Sub

  Private Sub dataLog(ByVal str As String, ByVal send As Boolean)


    If send Then

      OnLogData("=> " & str)
    Else
      OnLogData("<= " & str)

    End If

  End Sub


  ''' <summary>
  ''' Collects the variables whose address range overlaps the written range, unless the area
  ''' suspends notifications. For example, a variable at address 10 with Length 2 and NumElements 3
  ''' ends at 15, and a write at 14 with count 4 ends at 17, so they overlap.
  ''' </summary>
  Friend Sub checkVariableChanged(ByVal mA As MemoryArea, ByVal startingAddress As Integer, ByVal elementsNumber As Integer)

    If mA.SuspendVariableChanged Then Exit Sub

    Dim varChanged As List(Of Variable) = New List(Of Variable)

    For Each var As Variable In mA.Variables

      Dim endAddressVar As Integer = var.Address + var.Length * var.NumElements - 1
      Dim endAddress As Integer = startingAddress + elementsNumber - 1

      If endAddress >= var.Address AndAlso startingAddress <= endAddressVar Then
        varChanged.Add(var)
      End If
    Next

    OnVariableChanged(varChanged)

  End Sub

  Public Overrides Function ToString() As String
    Return mName
  End Function

  Private ReadOnly mMemoryAreas As MemoryAreas
  Public ReadOnly Property MemoryAreas As MemoryAreas
    Get
      Return mMemoryAreas
    End Get
  End Property


  ''' <summary>
  ''' Elapsed runs on a thread-pool thread. The timer is stopped before Disconnect and Connect, and
  ''' Connect restarts it only when the slave is active and uses a serial connection.
  ''' </summary>
  Private Sub mSerialInactivityTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles mSerialInactivityTimer.Elapsed
    If (Now() - mTimeDataReceived).TotalSeconds > 30 Then
      mSerialInactivityTimer.Stop()
      Disconnect()
      Connect()
    End If
  End Sub
End Class
End Namespace
