' Base for the connection drivers: it holds the shared connected and receiving flags and turns
' each outcome into an event. Subclasses implement the send, receive, timeout and connect members
' and call the protected On... methods. Each of these raises its event directly on the calling
' thread or, when the constructor was given a target, posts it to that target with BeginInvoke so
' handlers run on its thread. The string overloads convert text to ASCII and forward to the byte
' members.
#Region " reference "

Imports System.Text

#End Region

Namespace DriverIO

    Public MustInherit Class ConnectionBase

#Region " declaration "

        Protected mRicezione As Boolean = False 'mRicezione=True, attesa mRicezione dati
        Protected mConnesso As Boolean = False
        ''' <summary>
        ''' When set, every event is posted to this target asynchronously, so the raising thread
        ''' does not wait for the handlers to run.
        ''' </summary>
        Protected mTarget As System.ComponentModel.ISynchronizeInvoke

#End Region

#Region " events "

        ''' <summary>
        ''' In Visual Basic each event has a hidden delegate field named after it with Event
        ''' appended; the On... methods below read those fields directly.
        ''' </summary>
        Public Event DataReceived As DataEventHandler
        Public Event [Error] As MsgEventHandler
        Public Event Exception As MsgEventHandler
        Public Event Log As MsgEventHandler
        Public Event TimeOut As EventHandler
        Public Event Connected As EventHandler

#End Region

#Region " constructor "

        Sub New(ByVal target As System.ComponentModel.ISynchronizeInvoke)
            MyBase.New()
            mTarget = target
        End Sub

#End Region

#Region " abstract "

        Public MustOverride Function Send(ByVal bytes As Byte()) As Boolean
        Public MustOverride Sub SendAndReceive(ByVal bytes As Byte())
        Public MustOverride Sub Receive()
        Public MustOverride Sub SetTimeout(ByVal timeout As Integer)
        Public MustOverride Sub Connect(ByVal nomeHost As String, ByVal port As Integer, ByVal portCOM As Integer, ByVal baudRate As Integer, ByVal dataBits As Integer, ByVal stopBits As StopBitEnum, ByVal parity As ParityEnum)
        Public MustOverride Sub Disconnect()

#End Region

#Region " invoke methods "

        Protected Sub OnDataReceived(ByVal bytes As Byte())
            Dim e As New DataEventArgs(bytes)
            If mTarget Is Nothing Then
                RaiseEvent DataReceived(Me, e)
            ElseIf DataReceivedEvent IsNot Nothing Then
                ' BeginInvoke is skipped when no handler is attached, since there is no delegate
                ' to post. The byte array reaches the handlers as is.
                mTarget.BeginInvoke(DataReceivedEvent, New Object() {Me, e})
            End If
        End Sub

        Protected Sub OnConnected()
            Dim e As EventArgs = System.EventArgs.Empty
            If mTarget Is Nothing Then
                RaiseEvent Connected(Me, e)
            ElseIf ConnectedEvent IsNot Nothing Then
                mTarget.BeginInvoke(ConnectedEvent, New Object() {Me, e})
            End If
        End Sub

        Protected Sub OnError(ByVal strError As String)

            Dim e As New MsgEventArgs(strError)
            If mTarget Is Nothing Then
                RaiseEvent [Error](Me, e)
            ElseIf ErrorEvent IsNot Nothing Then
                mTarget.BeginInvoke(ErrorEvent, New Object() {Me, e})
            End If

        End Sub

        Protected Sub OnException(ByVal strError As String)
            Dim e As New MsgEventArgs(strError)
            If mTarget Is Nothing Then
                RaiseEvent Exception(Me, e)
            ElseIf ExceptionEvent IsNot Nothing Then
                mTarget.BeginInvoke(ExceptionEvent, New Object() {Me, e})
            End If
        End Sub

        Protected Sub OnTimeout()
            Dim e As EventArgs = System.EventArgs.Empty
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

#End Region

#Region " properties "

        ''' <summary>
        ''' Reflects mConnesso, which subclasses set after a successful open and clear on
        ''' disconnect.
        ''' </summary>
        Public ReadOnly Property IsConnected() As Boolean
            Get
                Return mConnesso
            End Get
        End Property

#End Region

#Region " interface methods "

        ''' <summary>
        ''' Characters outside ASCII become '?' before Send(bytes) is called.
        ''' </summary>
        Public Function Send(ByVal str As String) As Boolean
            Return Send(Encoding.ASCII.GetBytes(str))
        End Function

        Public Sub SendAndReceive(ByVal str As String)
            SendAndReceive(Encoding.ASCII.GetBytes(str))
        End Sub

#End Region

    End Class

End Namespace
