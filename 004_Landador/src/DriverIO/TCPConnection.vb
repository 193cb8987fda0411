' Wraps one accepted TcpClient. Receive starts a single asynchronous read, and its callback raises
' DataReceived with the bytes read, Disconnected on a zero-byte read, or Error on failure. Send
' writes synchronously under a lock on the same stream. Events go through the ISynchronizeInvoke
' target when one is given. An inactivity timer, restarted by each Receive, raises Error when it
' runs out.
Imports System.Net.Sockets
Imports System.ComponentModel
Imports System.Timers

Namespace DriverIO

#Region "Classe TCPConnection"
    Class TCPConnection
        ''' <summary>
        ''' Each BeginRead asks for at most this many bytes, so a longer burst of data arrives as
        ''' several DataReceived events.
        ''' </summary>
        Private Const READ_BUFFER_SIZE As Integer = 261

        Private mClient As TcpClient
        Private mStream As NetworkStream
        Private ReadOnly mReadBuffer() As Byte
        Protected mTarget As ISynchronizeInvoke
        Private WithEvents mInactivityTimer As Timer

        Event DataReceived As DataEventHandler
        Event [Error] As MsgEventHandler
        Event Log As MsgEventHandler
        Event Disconnected As EventHandler

        Public Sub New(ByVal target As ISynchronizeInvoke, ByVal client As TcpClient, ByVal inactivityTimeout As Integer)
            mTarget = target

            'millisecondi
            mInactivityTimer = New Timer(inactivityTimeout * 1000)
            ' The timeout is given in seconds, so 30 becomes 30000 ms; with AutoReset off, Elapsed
            ' fires once per Start.
            mInactivityTimer.AutoReset = False

            ReDim mReadBuffer(READ_BUFFER_SIZE)
            mClient = client

            mStream = client.GetStream
        End Sub

        ''' <summary>
        ''' Closes the stream before the client and ignores close failures. Clearing mStream lets
        ''' endRicevi tell a read cut short by Close from a real error.
        ''' </summary>
        Public Sub Close()
            mInactivityTimer.Stop()

            If mStream IsNot Nothing Then
                Try
                    mStream.Close()
                Catch ex As Exception
                End Try
                mStream = Nothing
            End If
            If mClient IsNot Nothing Then
                Try
                    mClient.Close()
                Catch ex As Exception
                End Try
                mClient = Nothing
            End If
        End Sub

        Dim mIsWriting As Boolean

        Public Function Send(ByVal bytes() As Byte) As Boolean
            Dim ret As Boolean

            mIsWriting = True
            ' Locking the stream keeps writes apart from the EndRead in endRicevi; on failure
            ' Error is raised and False is returned.
            SyncLock mStream
                Try
                    mStream.Write(bytes, 0, bytes.Length)
                    mStream.Flush()
                    ret = True
                Catch ex As Exception
                    OnError(ex.Message)
                Finally
                    mIsWriting = False
                End Try
            End SyncLock

            Return ret
        End Function

        ''' <summary>
        ''' Starts exactly one read, and the callback does not restart it, so the owner must call
        ''' Receive again after each DataReceived. The timeout counts from the latest call.
        ''' </summary>
        Public Sub Receive()
            Try
                mInactivityTimer.Stop()
                mStream.BeginRead(mReadBuffer, 0, READ_BUFFER_SIZE, AddressOf endRicevi, mStream)
                mInactivityTimer.Start()
            Catch ex As Exception
                If ex.InnerException Is Nothing Then
                    OnError(ex.Message)
                Else
                    OnError(ex.InnerException.Message)
                End If
            End Try
        End Sub

        Public ReadOnly Property Client() As TcpClient
            Get
                Return mClient
            End Get
        End Property

        Protected Sub OnError(ByVal strError As String)
            Dim e As New MsgEventArgs(strError)

            ' Without a target the event runs on the current thread, which is the read callback's
            ' thread when called from endRicevi; with a target it is queued asynchronously. The
            ' other On methods follow the same rule.
            If mTarget Is Nothing Then
                RaiseEvent [Error](Me, e)
            Else
                mTarget.BeginInvoke(ErrorEvent, _
                                    New Object() {Me, e})
            End If
        End Sub

        Protected Sub OnDataReceived(ByVal bytes() As Byte)
            Dim e As New DataEventArgs(bytes)

            If mTarget Is Nothing Then
                RaiseEvent DataReceived(Me, e)
            Else
                mTarget.BeginInvoke(DataReceivedEvent, _
                                    New Object() {Me, e})
            End If
        End Sub

        Protected Sub OnDisconnected()
            Dim e As New EventArgs

            If mTarget Is Nothing Then
                RaiseEvent Disconnected(Me, e)
            Else
                mTarget.BeginInvoke(DisconnectedEvent, _
                                    New Object() {Me, e})
            End If
        End Sub

        Private Sub endRicevi(ByVal ar As IAsyncResult)
            Try
                Dim n As Integer

                Dim stream As NetworkStream = CType(ar.AsyncState, NetworkStream)
                SyncLock stream
                    n = stream.EndRead(ar)
                End SyncLock

                ' A read that returns zero bytes means the remote side closed the connection.
                If n < 1 Then
                    OnDisconnected()
                Else
                    Dim bytesLetti() As Byte

                    ' Copies only the n bytes read, so handlers get an array of exact length while
                    ' the shared buffer is reused.
                    ReDim bytesLetti(n - 1)
                    Array.Copy(mReadBuffer, bytesLetti, n)
                    OnDataReceived(bytesLetti)
                End If
            Catch ex As Exception
                ' A read ended by Close is not reported.
                If mStream IsNot Nothing Then
                    OnError(ex.Message)
                End If
            End Try
        End Sub

        Private Sub mInactivityTimer_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles mInactivityTimer.Elapsed
            ' The timeout is only reported as Error; this class does not close the connection
            ' itself.
            mInactivityTimer.Stop()
            OnError("Inactivity Timeout")
        End Sub

    End Class
#End Region

End Namespace
