' Defines an abstract connection: subclasses implement connecting, timeouts and byte-level send
' and receive, and this base raises the connection's events. Each protected On… helper builds the
' event arguments and either raises the event directly or, when a synchronizing target was given
' to the constructor, queues the handlers on that target with BeginInvoke. IsConnected only reads
' a protected flag that this class never sets, so subclasses must update it. The string overloads
' encode text as ASCII and pass it to the abstract byte methods.
Namespace DriverIO

    Public MustInherit Class ConnectionBase

        Protected mRicezione As Boolean = False
        Protected mConnesso As Boolean = False
        ''' <summary>
        ''' When Nothing, events fire synchronously on the thread that calls the On… helper.
        ''' Otherwise they are posted asynchronously to this target, such as a form, so handlers run
        ''' on its thread.
        ''' </summary>
        Protected mTarget As ComponentModel.ISynchronizeInvoke

        Public MustOverride Function Send(ByVal bytes() As Byte) As Boolean
        Public MustOverride Sub SendAndReceive(ByVal bytes() As Byte)
        Public MustOverride Sub Receive()

        Public MustOverride Sub SetTimeout(timeout As Integer)
        Public MustOverride Sub Connect(ByVal nomeHost As String, ByVal port As Integer, ByVal portCOM As Integer, ByVal baudRate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum)
        Public MustOverride Sub Disconnect()

        Public Event DataReceived As DataEventHandler
        Public Event [Error] As MsgEventHandler
        Public Event Exception As MsgEventHandler
        Public Event Log As MsgEventHandler
        Public Event TimeOut As EventHandler
        Public Event Connected As System.EventHandler

        Sub New(target As ComponentModel.ISynchronizeInvoke)
            mTarget = target
        End Sub

        Protected Sub OnDataReceived(bytes() As Byte)
            Dim e = New DataEventArgs(bytes)
            If mTarget Is Nothing Then
                RaiseEvent DataReceived(Me, e)
            ElseIf DataReceivedEvent IsNot Nothing Then
                ' BeginInvoke does not wait for the handlers, so the helper returns before
                ' listeners have seen the data.
                mTarget.BeginInvoke(DataReceivedEvent, New Object() {Me, e})
            End If
        End Sub

        Protected Sub OnConnected()
            Dim e As EventArgs = EventArgs.Empty
            If mTarget Is Nothing Then
                RaiseEvent Connected(Me, e)
            ElseIf ConnectedEvent IsNot Nothing Then
                mTarget.BeginInvoke(ConnectedEvent, New Object() {Me, e})
            End If
        End Sub

        Protected Sub OnError(strError As String)
            Dim e As New MsgEventArgs(strError)
            If mTarget Is Nothing Then
                RaiseEvent [Error](Me, e)
            ElseIf ErrorEvent IsNot Nothing Then
                mTarget.BeginInvoke(ErrorEvent, New Object() {Me, e})
            End If
        End Sub

        Protected Sub OnException(strError As String)
            Dim e As New MsgEventArgs(strError)
            If mTarget Is Nothing Then
                RaiseEvent Exception(Me, e)
            ElseIf ExceptionEvent IsNot Nothing Then
                mTarget.BeginInvoke(ExceptionEvent, New Object() {Me, e})
            End If
        End Sub

        Protected Sub OnTimeout()
            Dim e As EventArgs = EventArgs.Empty
            If mTarget Is Nothing Then
                RaiseEvent TimeOut(Me, e)
            ElseIf TimeOutEvent IsNot Nothing Then
                mTarget.BeginInvoke(TimeOutEvent, New Object() {Me, e})
            End If
        End Sub

        Protected Sub OnLog(ByVal msg As String)
            Dim e As New MsgEventArgs(msg)
            If mTarget Is Nothing Then
                RaiseEvent Log(Me, e)
            ElseIf LogEvent IsNot Nothing Then
                mTarget.BeginInvoke(LogEvent, New Object() {Me, e})
            End If
        End Sub

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return mConnesso
            End Get
        End Property

        Public Function Send(ByVal str As String) As Boolean
            ' ASCII cannot encode characters above 127 and replaces each with a question mark, so
            ' "é" is sent as the single byte 0x3F.
            Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(str)
            ' The result is whatever success flag the subclass's byte overload returns.
            Return Send(bytes)
        End Function

        Public Sub SendAndReceive(str As String)
            Dim bytes() As Byte = System.Text.Encoding.ASCII.GetBytes(str)
            SendAndReceive(bytes)
        End Sub
    End Class

End Namespace
