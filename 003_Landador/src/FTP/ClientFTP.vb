' Implements an FTP client over raw TCP sockets, with each operation callable directly or through
' a Begin method. A Begin method stores the operation and its arguments in fields and calls the
' base class Start; DoWork reads those fields to run the matching direct method, and OnCompleted
' raises that operation's event. Every command goes through sendCommand, which clears stale reply
' text, sends the line and reads the reply into the reply fields that callers test right after.
' Transfers and listings open a data connection with PASV or PORT before the command, then read a
' final reply on the control connection. Most operations log in first if the control socket is not
' connected, and they check for cancellation between steps.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.ComponentModel
Imports Landador.RegularExpressions
Imports Landador.Extensions
Namespace FTP
''' <summary>
''' Ricordarsi di settare il passive mode a true se il client è dietro un firewall
''' </summary>
''' <remarks> Classe per gestire il colloquio ftp passivato da background.AsyncOperation</remarks>
Public NotInheritable Class ClientFTP
    Inherits Background.AsyncOperation

    ''' <summary>
    ''' Port used by the constructors that take no port argument.
    ''' </summary>
    Private Const DEFAULT_FTP_PORT As Integer = 21
    ''' <summary>
    ''' Size of mBuffer, so each socket receive, file read and send moves at most 2048 bytes.
    ''' </summary>
    Private Const BLOCK_SIZE As Integer = 2048

    Private mRemoteHost As String = String.Empty
    Private mRemotePath As String = "/"
    Private mRemoteUser As String = String.Empty
    Private mRemotePassword As String = String.Empty
    Private mRemotePort As Integer = DEFAULT_FTP_PORT
    ''' <summary>
    ''' Control connection. Connected reads its state, and cleanup sets it to Nothing, so the next
    ''' operation logs in again.
    ''' </summary>
    Private mClientSocket As Socket
    ''' <summary>
    ''' Data connection. In passive mode it comes from createDataSocket; in active mode it is the
    ''' socket returned by Accept on sSocket.
    ''' </summary>
    Private cSocket As Socket = Nothing
    ''' <summary>
    ''' Listening socket from listenDataSocket, used only in active mode.
    ''' </summary>
    Private sSocket As Socket = Nothing
    Private mPassiveMode As Boolean = False
    ''' <summary>
    ''' Set by readReply: the three-digit code of the last reply line, its full text, and its class
    ''' from the first digit.
    ''' </summary>
    Private mReplyValue As Integer
    Private mReply As String
    Private mReplayCode As CodiciReply
    ''' <summary>
    ''' Lines split from the last receive on the control socket. mNumMsgReadline is the index of the
    ''' next buffered line to return; 0 means the next readLine receives from the socket again.
    ''' </summary>
    Private mMessaggiReadline() As String
    Private mNumMsgReadline As Integer = 0
    ''' <summary>
    ''' One buffer shared by control-line reads, listing reads and file transfers.
    ''' </summary>
    Private mBuffer(BLOCK_SIZE - 1) As Byte
    Private ASCII As Encoding = Encoding.ASCII
    ''' <summary>
    ''' Set by each Begin method and read by DoWork and OnCompleted to pick the operation and its
    ''' completion event.
    ''' </summary>
    Private mOperazione As Operazione
    Private mCharsLfCr() As Char = New Char() {ControlChars.Lf, ControlChars.Cr}
    ''' <summary>
    ''' Milliseconds to sleep before a retried transfer starts again: 10 * 1000 = 10 seconds.
    ''' </summary>
    Private mWaitBeforeResume As Integer = 10 * 1000
    ''' <summary>
    ''' Retry is used only after a data transfer has started and the data socket reports it is no
    ''' longer connected.
    ''' </summary>
    Private mEnableRetry As Boolean = False
    ''' <summary>
    ''' Milliseconds applied as send and receive timeout on control and data sockets when they are
    ''' created: 60 seconds.
    ''' </summary>
    Private mTimeout As Integer = 60 * 1000

    ''' <summary>
    ''' Arguments stored by the Begin methods for DoWork to pass on.
    ''' </summary>
    Private mMask As String
    Private mFileName As String
    Private mDirName As String
    Private mNewFileName As String
    Private mLocalFileName As String
    Private mResume As Boolean
    ''' <summary>
    ''' Results kept for OnCompleted: the size from GetFileSize and the entries from GetList.
    ''' </summary>
    Private mSize As Long
    Private mFileInfo() As FileInfoFTP

#Region "Constructors"


    ''' <summary>
    ''' Costruttore principale per la Classe Thread
    ''' </summary>
    ''' <param name="remoteHost">Host FTP su rete locale o internet</param>
    ''' <param name="remotePath">Percorso iniziale FTP default "/" (usare "." è equivalto a "/")</param>
    ''' <param name="remoteUser">Username FTP</param>
    ''' <param name="remotePassword">Password FTP</param>
    ''' <param name="remotePort">Porta FTP default = 21</param>
    ''' <param name="target">ISnchronizeInvoke target richiesto dalla classe Thread per gestire gli eventi</param>
    Public Sub New(ByVal target As System.ComponentModel.ISynchronizeInvoke, ByVal remoteHost As String, ByVal remotePath As String, ByVal remoteUser As String, ByVal remotePassword As String, ByVal remotePort As Integer)
        ' An empty path becomes "/"; "." is kept and later makes ChangeDirectory send nothing.
        MyBase.New(target)
        mRemoteHost = remoteHost
        If remotePath = String.Empty Then
            mRemotePath = "/"
        Else
            mRemotePath = remotePath
        End If

        mRemoteUser = remoteUser
        mRemotePassword = remotePassword
        mRemotePort = remotePort
    End Sub
    ''' <summary>
    ''' Same setup as the first constructor, but without a synchronizing target passed to the base
    ''' class.
    ''' </summary>
    Public Sub New(ByVal remoteHost As String, ByVal remotePath As String, ByVal remoteUser As String, ByVal remotePassword As String, ByVal remotePort As Integer)
        mRemoteHost = remoteHost
        If remotePath = String.Empty Then
            mRemotePath = "/"
        Else
            mRemotePath = remotePath
        End If
        mRemoteUser = remoteUser
        mRemotePassword = remotePassword
        mRemotePort = remotePort
    End Sub

    ''' <summary>
    ''' Host, user and password must be set through the properties before Login.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal target As System.ComponentModel.ISynchronizeInvoke)
        MyBase.New(target)
    End Sub

    Public Sub New(ByVal target As System.ComponentModel.ISynchronizeInvoke, ByVal remoteHost As String, ByVal remoteUser As String, ByVal remotePassword As String)
        Me.New(target, remoteHost, "/", remoteUser, remotePassword, DEFAULT_FTP_PORT)
    End Sub

    Public Sub New(ByVal remoteHost As String, ByVal remoteUser As String, ByVal remotePassword As String)
        Me.New(remoteHost, "/", remoteUser, remotePassword, DEFAULT_FTP_PORT)
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' False before the first login and after cleanup, since the control socket is Nothing then.
    ''' </summary>
    Public ReadOnly Property Connected() As Boolean
        Get
            If mClientSocket Is Nothing Then
                Return False
            Else
                Return mClientSocket.Connected
            End If
        End Get
    End Property

    ''' <summary>
    ''' Read at each listing and transfer to choose between PASV (client connects) and PORT (server
    ''' connects).
    ''' </summary>
    Public Property PassiveMode() As Boolean
        Get
            Return mPassiveMode
        End Get
        Set(ByVal Value As Boolean)
            mPassiveMode = Value
        End Set
    End Property

    Public Property RemoteHost() As String
        Get
            Return mRemoteHost
        End Get
        Set(ByVal Value As String)
            mRemoteHost = Value
        End Set
    End Property

    ''' <summary>
    ''' Used by Login when it builds the endpoint; changing it has no effect on an open connection.
    ''' </summary>
    Public Property RemotePort() As Integer
        Get
            Return CInt(mRemotePort)
        End Get
        Set(ByVal Value As Integer)
            mRemotePort = CInt(Value)
        End Set
    End Property

    ''' <summary>
    ''' Login changes to this directory. CurrentDirectory overwrites it with the path the server
    ''' reports.
    ''' </summary>
    Public Property RemotePath() As String
        Get
            Return mRemotePath
        End Get
        Set(ByVal Value As String)
            mRemotePath = Value
        End Set
    End Property

    Public Property RemotePassword() As String
        Get
            Return mRemotePassword
        End Get
        Set(ByVal Value As String)
            mRemotePassword = Value
        End Set
    End Property

    Public Property RemoteUser() As String
        Get
            Return mRemoteUser
        End Get
        Set(ByVal Value As String)
            mRemoteUser = Value
        End Set
    End Property

    ''' <summary>
    ''' Milliseconds; see mWaitBeforeResume.
    ''' </summary>
    Public Property WaitBeforeResume() As Integer
        Get
            Return mWaitBeforeResume
        End Get
        Set(ByVal Value As Integer)
            mWaitBeforeResume = Value
        End Set
    End Property

    Public Property EnableRetry() As Boolean
        Get
            Return mEnableRetry
        End Get
        Set(ByVal Value As Boolean)
            mEnableRetry = Value
        End Set
    End Property

    ''' <summary>
    ''' Applied only to sockets created after the change, so it takes effect at the next login or
    ''' data connection.
    ''' </summary>
    Public Property Timeout() As Integer
        Get
            Return mTimeout
        End Get
        Set(ByVal Value As Integer)
            mTimeout = Value
        End Set
    End Property

#Region "Property Interne"
    ''' <summary>
    ''' Read-only views of the state that readReply sets.
    ''' </summary>
    Private ReadOnly Property replyValue() As Integer
        Get
            Return mReplyValue
        End Get
    End Property

    Private ReadOnly Property reply() As String
        Get
            Return mReply
        End Get
    End Property

    Private ReadOnly Property replayCode() As CodiciReply
        Get
            Return mReplayCode
        End Get
    End Property
#End Region

#End Region

#Region "Methods"

#Region "Metodi Private Interni"

#Region "Login"
    ''' <summary>
    ''' Runs Login through DoWork and raises CommandCompleted with Login when done.
    ''' </summary>
    Public Sub BeginLogin()
        mOperazione = Operazione.Login
        Me.Start()
    End Sub
    ''' <summary>
    ''' Order: resolve host, connect, check the welcome reply, USER, PASS when needed, then move to
    ''' mRemotePath. Any reply outside the accepted classes closes the connection and throws
    ''' IOException with the server text.
    ''' </summary>
    Public Sub Login()
        Dim remoteEndPoint As IPEndPoint
        Dim log As String = Testi.TestiDLL.ClientFtpLogin.FormatWith(Now.ToString("G"), mRemoteHost, mRemotePort, mRemoteUser, mRemotePath)
        Me.OnLog(log)
        ' A previous session is ended with QUIT first, so every login starts on a new control
        ' connection.
        If Me.Connected Then
            Me.Logout()
        End If

        'Get the endpoint for the remote host
        Try
            ' The pattern from RegExp decides whether mRemoteHost is a literal address or a name
            ' to resolve.
            Dim ip As New Regex(RegExp.GetPattern(RegExp.Patterns.AddressTCPIP, True, True))
            ' A literal IP address is used as is. A name is resolved and the first IPv4 address
            ' returned is used, since the control and data sockets are IPv4.
            If ip.IsMatch(mRemoteHost) Then
                remoteEndPoint = New IPEndPoint(IPAddress.Parse(mRemoteHost), mRemotePort)
            Else
                remoteEndPoint = New IPEndPoint(Array.Find(Dns.GetHostEntry(mRemoteHost).AddressList, Function(a) a.AddressFamily = AddressFamily.InterNetwork), mRemotePort)
            End If
        Catch e As SocketException
            ' A failure after cancel was requested ends quietly instead of throwing.
            If cancellazione() Then Return
            Throw e
        End Try

        ' Clears any buffered reply lines left from an earlier connection.
        Me.resetMessaggi()

        'Connect
        mClientSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
        ' NoDelay sends short command lines at once. The timeouts make a silent server raise
        ' SocketException instead of blocking forever.
        With mClientSocket
            .NoDelay = True
            .SendTimeout = mTimeout
            .ReceiveTimeout = mTimeout
        End With

        'Connect to remote server
        Try
            mClientSocket.Connect(remoteEndPoint)
        Catch e As SocketException
            If cancellazione() Then Return
            Throw e
        End Try

        'Intial replay code
        Me.readReply()
        ' The server greets first; only a 2xx banner (for example 220) lets login go on.
        If Not replayCode = CodiciReply.PositiveCompletion_2xx Then
            Me.Logout()
            Throw New IOException(reply)
        End If
        If cancellazione() Then
            If Not (mClientSocket Is Nothing) Then mClientSocket.Close()
            Return
        End If
        'Send User
        Me.sendCommand("USER " + mRemoteUser)
        ' 2xx means logged in without a password (230); 3xx means a password is needed (331).
        ' Anything else ends the session.
        If Not (replayCode = CodiciReply.PositiveCompletion_2xx Or replayCode = CodiciReply.PositiveIntermediate_3xx) Then
            Me.cleanup()
            Throw New IOException(reply)
        End If

        If cancellazione() Then
            Me.Logout()
            Return
        End If

        'Send password
        If (replyValue <> 230) Then
            ' Sent only when USER did not already return 230.
            Me.sendCommand("PASS " + mRemotePassword)
            ' 230 is logged in; 202 is accepted as well.
            If (replyValue <> 230) AndAlso (replyValue <> 202) Then
                Me.cleanup()
                Throw New IOException(reply)
            End If
        End If

        If cancellazione() Then
            Me.Logout()
            Return
        End If

        ' After this check, ChangeDirectory moves to mRemotePath and then runs PWD, so mRemotePath
        ' ends up holding the server's form of the path.
        If cancellazione() Then Return

        'Change directory
        Me.ChangeDirectory(mRemotePath)

    End Sub
#End Region

#Region "Logout"
    Public Sub BeginLogout()
        mOperazione = Operazione.Logout
        Me.Start()

    End Sub
    ''' <summary>
    ''' QUIT goes out only on a connected socket, and any error from it is ignored. cleanup always
    ''' closes every socket, so Connected is False afterwards.
    ''' </summary>
    Public Sub Logout()
        If Not (mClientSocket Is Nothing) Then
            'If we are logged in...
            If mClientSocket.Connected Then
                'Send quit stream
                'If no quit stream can be sent then the connection is lost (ignore the exception)
                'Otherwise the connection is assumed to be alive and must be closed with quit
                Try
                    Me.sendCommand("QUIT")
                Catch ex As Exception
                End Try
            End If
        End If
        Me.cleanup()
    End Sub

#End Region

#Region "ListOnly"

    Public Sub BeginGetList(ByVal mask As String)
        Me.mMask = mask
        Me.mOperazione = Operazione.GetList
        Me.Start()
    End Sub

    Public Sub BeginGetList()
        Me.BeginGetList(String.Empty)
    End Sub

    Public Function GetList() As FileInfoFTP()
        Return Me.GetList(String.Empty)
    End Function

    ''' <summary>
    ''' Steps: open the data connection, send LIST, expect 1xx, accept in active mode, and read
    ''' until the server closes the data connection. Then split the text into lines, close the data
    ''' sockets and require a 2xx final reply. Returns Nothing on cancel.
    ''' </summary>
    Public Function GetList(ByVal mask As String) As FileInfoFTP()
        Dim nBytes As Integer
        Dim strResponse() As String = Nothing
        Dim sRisposta As String = String.Empty

        If Not Me.Connected Then
            Me.Login()
            If cancellazione() Then Return Nothing
        End If

        Try
            ' The data connection must exist before LIST: PASV connects now, while PORT listens
            ' and the server connects after LIST.
            If (mPassiveMode) Then
                cSocket = Me.createDataSocket()

            Else
                sSocket = Me.listenDataSocket()
            End If

            If cancellazione() Then Return Nothing
            If mask = String.Empty Then
                Me.sendCommand("LIST")
            Else
                Me.sendCommand("LIST " + mask)
            End If

            ' 1xx (150 or 125) means the server is about to send the listing on the data
            ' connection.
            If (replayCode <> CodiciReply.PositivePreliminary_1xx) Then
                Throw New IOException(reply)
            End If

            If cancellazione() Then Return Nothing
            If Not (mPassiveMode) Then
                cSocket = sSocket.Accept()
                If cancellazione() Then Return Nothing
            End If

            ' Receive returns 0 when the server closes the data connection, which marks the end of
            ' the listing.
            Do
                Array.Clear(mBuffer, 0, mBuffer.Length)
                nBytes = cSocket.Receive(mBuffer, mBuffer.Length, SocketFlags.None)
                sRisposta = sRisposta + ASCII.GetString(mBuffer, 0, nBytes)
                If cancellazione() Then Return Nothing
                Me.OnProgress(String.Format("Download: {0} bytes", sRisposta.Length))
            Loop While (nBytes > 0)

            ' Every line ending is turned into one CR, so one split works for CRLF, LF or LFCR.
            ' For example "a\r\nb\r\n" becomes "a\rb" and splits into "a" and "b".
            sRisposta = sRisposta.TrimEnd(mCharsLfCr)
            sRisposta = sRisposta.Replace(ControlChars.Lf + ControlChars.Cr, ControlChars.Cr)
            sRisposta = sRisposta.Replace(ControlChars.Cr + ControlChars.Lf, ControlChars.Cr)
            sRisposta = sRisposta.Replace(ControlChars.Lf, ControlChars.Cr)
            ' An empty listing leaves strResponse as Nothing, which gives an empty result array
            ' below.
            If Not (String.IsNullOrEmpty(sRisposta)) Then strResponse = sRisposta.Split(ControlChars.Cr)


        Catch e As Exception
            Throw e
        Finally
            ' The data sockets are closed even on failure; on success the server's final reply is
            ' read only afterwards.
            If Not (cSocket Is Nothing) Then
                cSocket.Close()
            End If
            If Not (sSocket Is Nothing) Then
                sSocket.Close()
            End If
        End Try

        ' Reads the completion reply (for example 226) that follows the end of the listing.
        If cancellazione() Then Return Nothing
        Me.readReply()

        If Not (replayCode = CodiciReply.PositiveCompletion_2xx) Then
            Throw New IOException(reply)
        End If

        If (strResponse Is Nothing) Then
            ' An upper bound of -1 gives a zero-length array, not Nothing.
            mFileInfo = New FileInfoFTP(-1) {}
        Else
            Dim j As Integer = 0
            ' A leading "total N" line from Unix-style listings is skipped. With lines "total 2",
            ' "a", "b", j is 1 and the result holds FileInfoFTP for "a" and "b".
            If strResponse(0).ToLower.StartsWith("total ") Then
                j = 1
            End If

            ReDim mFileInfo(strResponse.Length - 1 - j)
            For p As Integer = 0 To strResponse.Length - 1 - j
                mFileInfo(p) = New FileInfoFTP(strResponse(p + j))
            Next
        End If

        Return mFileInfo
    End Function

#End Region

#Region "GetFileSize"
    Public Sub BeginGetFileSize(ByVal fileName As String)
        Me.mFileName = fileName
        Me.mOperazione = Operazione.GetFileSize
        Me.Start()
    End Sub

    ''' <summary>
    ''' SIZE is answered with the byte count after the code. For example "213 12345" gives 12345
    ''' through textReply. A non-2xx reply throws, and cancel during login returns 0.
    ''' </summary>
    Public Function GetFileSize(ByVal fileName As String) As Long

        Me.resetMessaggi()
        If Not (Connected) Then
            Me.Login()
            If cancellazione() Then Return Nothing
        End If

        sendCommand("SIZE " + fileName)

        mSize = 0

        If replayCode = CodiciReply.PositiveCompletion_2xx Then
            mSize = Int64.Parse(Me.textReply)
        Else
            Throw New IOException(reply)
        End If

        Return mSize

    End Function
#End Region

#Region "DownLoadFile"
    Public Sub BeginDownloadFile(ByVal fileName As String)
        Me.BeginDownloadFile(fileName, String.Empty, False)
    End Sub

    Public Sub BeginDownloadFile(ByVal fileName As String, ByVal [resume] As Boolean)
        Me.BeginDownloadFile(fileName, String.Empty, [resume])
    End Sub

    Public Sub BeginDownloadFile(ByVal fileName As String, ByVal localFileName As String)
        Me.BeginDownloadFile(fileName, localFileName, False)
    End Sub

    Public Sub BeginDownloadFile(ByVal fileName As String, ByVal localFileName As String, ByVal [resume] As Boolean)
        Me.mFileName = fileName
        Me.mLocalFileName = localFileName
        Me.mResume = [resume]
        Me.mOperazione = Operazione.DownloadFile
        Me.Start()
    End Sub

    Public Sub DownloadFile(ByVal fileName As String)
        Me.DownloadFile(fileName, String.Empty, False)
    End Sub

    Public Sub DownloadFile(ByVal fileName As String, ByVal [resume] As Boolean)
        Me.DownloadFile(fileName, String.Empty, [resume])
    End Sub

    Public Sub DownloadFile(ByVal fileName As String, ByVal localFileName As String)
        Me.DownloadFile(fileName, localFileName, False)
    End Sub

    ''' <summary>
    ''' One pass of the outer loop is one transfer attempt. A retryable failure sets resumeDownload
    ''' and [resume], so the next pass waits, logs in again and asks the server to restart at the
    ''' current local length.
    ''' </summary>
    Public Sub DownloadFile(ByVal fileName As String, ByVal localFileName As String, ByVal [resume] As Boolean)

        Dim foutput As FileStream
        Dim offset As Long
        Dim nBytes As Integer
        Dim resumeDownload As Boolean = False

        Do
            Dim isRetryEnable As Boolean = False

            ' Only a retry pass waits; cleanup in the failed pass closed the control connection,
            ' so Login runs again below.
            If resumeDownload Then

                resumeDownload = False
                Me.OnProgress("Download Resume: " + fileName)
                Threading.Thread.Sleep(mWaitBeforeResume)

            End If

            Me.resetMessaggi()
            If Not (Connected) Then
                Me.Login()
                If cancellazione() Then Exit Sub
            End If

            ' Binary type keeps bytes unchanged, so REST offsets match the local file length.
            Me.SetBinaryMode(True)
            If cancellazione() Then Exit Sub

            ' With no local name, the remote name is used as a path relative to the process's
            ' current directory.
            If localFileName = String.Empty Then
                localFileName = fileName
            End If

            ' OpenOrCreate keeps existing content, which lets resume continue from the current
            ' local length. Without an accepted REST the file is emptied once RETR is accepted.
            foutput = New FileStream(localFileName, FileMode.OpenOrCreate)

            Try
                If (mPassiveMode) Then
                    cSocket = createDataSocket()
                Else
                    sSocket = listenDataSocket()
                End If

                If cancellazione() Then Exit Do

                ' Offset 0 means a full download from the start of the remote file.
                offset = 0

                If [resume] Then

                    ' Resume starts from the current local length. For example, a local file of
                    ' 4096 bytes sends "REST 4096"; on 350 the stream seeks to 4096 and new data
                    ' is appended.
                    offset = foutput.Length

                    If offset > 0 Then

                        sendCommand("REST " & offset)

                        ' Any reply other than 3xx means the server will not restart, so the whole
                        ' file is fetched.
                        If replayCode <> CodiciReply.PositiveIntermediate_3xx Then
                            offset = 0
                        End If

                    End If

                    If cancellazione() Then
                        Exit Do
                    End If

                    If offset > 0 Then
                        foutput.Seek(offset, SeekOrigin.Begin)
                    End If
                End If

                ' In active mode the server connects to the listening socket after accepting RETR,
                ' which is why Accept comes later.
                sendCommand("RETR " + fileName)

                ' 1xx means data is coming. Otherwise the local file is closed untouched and the
                ' server text is thrown.
                If replayCode <> CodiciReply.PositivePreliminary_1xx Then
                    foutput.Close()
                    Throw New IOException(reply)
                End If

                ' Data written from the start replaces the old content, so no longer tail is left.
                If offset = 0 Then foutput.SetLength(0)

                If cancellazione() Then
                    Exit Do
                End If

                If Not (mPassiveMode) Then
                    cSocket = sSocket.Accept()
                    If cancellazione() Then Exit Do
                End If

                'Read data and write it to file
                isRetryEnable = mEnableRetry

                ' Retry is armed only from here on, so failures in the earlier steps are always
                ' rethrown.
                Dim TotLetto As Int64 = 0

                ' Receive returns 0 when the server closes the data connection at end of file.
                Do
                    Array.Clear(mBuffer, 0, mBuffer.Length)
                    nBytes = cSocket.Receive(mBuffer, mBuffer.Length, SocketFlags.None)
                    foutput.Write(mBuffer, 0, nBytes)
                    ' Returning inside Try still runs Finally, which closes the file and the data
                    ' sockets.
                    If cancellazione() Then Return
                    TotLetto = TotLetto + nBytes
                    ' Progress counts resumed bytes too. For example, offset 4096 plus 5000
                    ' received reports (9096 \ 1024) = 8 Kbytes.
                    OnProgress(String.Format("Downloaded {0} Kbytes", ((TotLetto + offset) \ 1024).ToString))
                Loop While (nBytes > 0)

            Catch e As Exception
                'Retry support
                If Not (cSocket Is Nothing) AndAlso Not (cSocket.Connected) AndAlso isRetryEnable Then
                    ' Retry only when the data socket exists, has lost its connection and retry
                    ' was armed. The error is reported, and the control connection is dropped so
                    ' the next pass logs in again.
                    resumeDownload = True
                    [resume] = True
                    OnError(e.Message)
                    If Me.Connected Then Me.cleanup()
                Else
                    Throw e
                End If


            Finally
                isRetryEnable = False
                ' The file is closed on every path, so a retry pass can reopen it and read its new
                ' length.
                foutput.Close()
                If Not (Me.cSocket Is Nothing) Then
                    cSocket.Close()
                End If
                If Not (Me.sSocket Is Nothing) Then
                    sSocket.Close()
                End If

            End Try

            ' After a retry cleanup Connected is False, so no final reply is read and the loop
            ' goes on to the next attempt.
            If cancellazione() Then Return
            If Me.Connected Then

                ' Reads the completion reply (for example 226) sent after the data connection
                ' closes.
                Me.readReply()

                If Not (replayCode = CodiciReply.PositiveCompletion_2xx) Then
                    Throw New IOException(reply)
                End If

            End If
        Loop While resumeDownload

    End Sub
#End Region

#Region "UploadFile"


    Public Sub BeginUploadFile(ByVal fileName As String)
        Me.BeginUploadFile(fileName, False)
    End Sub

    Public Sub BeginUploadFile(ByVal fileName As String, ByVal [resume] As Boolean)
        Me.mFileName = fileName
        Me.mResume = [resume]
        Me.mOperazione = Operazione.UploadFile
        Me.Start()
    End Sub

    Public Sub UploadFile(ByVal fileName As String)
        Me.UploadFile(fileName, False)
    End Sub

    'Upload file
    Public Sub UploadFile(ByVal fileName As String, ByVal [resume] As Boolean)
        ' Same loop and retry scheme as DownloadFile. Here the resume offset is the size of the
        ' remote file with the same name in the current remote directory, and the local file is
        ' read from that offset.
        Dim throwNotFound As Boolean
        Dim finput As FileStream = Nothing
        Dim offset As Long
        Dim nBytes As Integer
        Dim resumeUpload As Boolean = False

        Do

            Dim isRetryEnable As Boolean = False
            If resumeUpload Then
                resumeUpload = False
                Me.OnProgress("Upload Resume: " + fileName)
                Threading.Thread.Sleep(mWaitBeforeResume)
            End If

            Me.resetMessaggi()
            If Not (Connected) Then
                Me.Login()
                If cancellazione() Then Exit Sub
            End If

            ' Binary type is needed so SIZE and REST count the same bytes as the local file.
            Me.SetBinaryMode(True)
            If cancellazione() Then Exit Sub

            Try

                ' A missing local file is checked before REST and STOR, since STOR would empty a
                ' remote file of the same name. It is only flagged; the exception is raised after
                ' Finally.
                throwNotFound = Not File.Exists(fileName)
                ' Exit Try skips the transfer; Finally still runs, and the flag is raised as an
                ' exception after it.
                If throwNotFound Then Exit Try

                ' The data connection is set up before REST and STOR, as in DownloadFile.
                If (mPassiveMode) Then
                    cSocket = createDataSocket()
                Else
                    sSocket = listenDataSocket()
                End If

                If cancellazione() Then Exit Do

                offset = 0

                If [resume] Then

                    Try

                        Me.SetBinaryMode(True)
                        If cancellazione() Then Exit Do
                        ' Only the file name part is used, matching the name STOR will create in
                        ' the current remote directory. For example, remote size 8192 sends "REST
                        ' 8192", and on 350 the local file is read from byte 8192.
                        offset = GetFileSize(Path.GetFileName(fileName))
                        If cancellazione() Then Exit Do

                    Catch
                        ' A failed SIZE, such as a missing remote file, means a full upload from
                        ' byte 0.
                        offset = 0
                    End Try

                End If

                If offset > 0 Then

                    sendCommand("REST " & offset)

                    If replayCode <> CodiciReply.PositiveIntermediate_3xx Then
                        offset = 0
                    End If

                End If

                If cancellazione() Then Exit Do

                ' Path information is dropped, so the file is stored in the current remote
                ' directory under its own name.
                sendCommand("STOR " + Path.GetFileName(fileName))

                ' 1xx means the server is ready to receive on the data connection.
                If replayCode <> CodiciReply.PositivePreliminary_1xx Then
                    Throw New IOException(reply)
                End If

                If cancellazione() Then Exit Do

                throwNotFound = False
                ' A local file removed since the check above is only flagged here. The exception is
                ' raised after the sockets are closed in Finally.
                If File.Exists(fileName) Then

                    ' Any error here is rethrown to the outer handler, which decides on retry, and
                    ' the local file is closed first.
                    Try
                        finput = New FileStream(fileName, FileMode.Open)

                        ' Skips the bytes the server already holds after an accepted REST.
                        If offset > 0 Then
                            finput.Seek(offset, SeekOrigin.Begin)
                        End If

                        ' In active mode the server connects only after accepting STOR.
                        If Not (mPassiveMode) Then
                            cSocket = sSocket.Accept()
                            If cancellazione() Then Exit Do

                        End If

                        ' This transfer uses a fixed 60-second send timeout on the data socket
                        ' instead of mTimeout.
                        cSocket.SendTimeout = 60000

                        'Upload file data
                        isRetryEnable = mEnableRetry
                        ' Read, then send, until Read returns 0 at end of file. Closing the data
                        ' socket in Finally then tells the server the upload is complete.
                        nBytes = finput.Read(mBuffer, 0, mBuffer.Length)
                        Dim TotScritto As Int64 = 0
                        Do While (nBytes > 0)
                            cSocket.Send(mBuffer, nBytes, SocketFlags.None)
                            ' Returning inside Try still runs both Finally blocks, which close the
                            ' file and the sockets.
                            If cancellazione() Then Return
                            TotScritto = TotScritto + nBytes
                            OnProgress(String.Format("Uploaded {0} Kbytes", ((TotScritto + offset) \ 1024).ToString))
                            nBytes = finput.Read(mBuffer, 0, mBuffer.Length)
                        Loop

                    Catch e As Exception

                        Throw e
                    Finally
                        finput.Close()
                    End Try

                Else

                    ' Raised after Finally, once both data sockets are closed.
                    throwNotFound = True


                End If
            Catch e As Exception

                'Retry support
                If Not (cSocket Is Nothing) AndAlso Not (cSocket.Connected) AndAlso isRetryEnable Then
                    ' Same retry rule as DownloadFile: the next pass waits, logs in again and
                    ' resumes from the remote size.
                    resumeUpload = True
                    [resume] = True
                    OnError(e.Message)
                    If Me.Connected Then Me.cleanup()
                Else
                    Throw e
                End If

            Finally
                isRetryEnable = False
                If Not (Me.cSocket Is Nothing) Then
                    cSocket.Close()
                End If
                If Not (Me.sSocket Is Nothing) Then
                    sSocket.Close()
                End If

            End Try
            ' The message names the local path that was not found.
            If throwNotFound Then Throw New System.IO.IOException("Il file " + fileName + " non è stato trovato. Impossibile eseguire l'upload del file.")
            If cancellazione() Then Return
            ' The completion reply is read only after the data socket is closed, since the server
            ' sends it once the upload stream has ended.
            If Me.Connected Then

                Me.readReply()

                If Not (replayCode = CodiciReply.PositiveCompletion_2xx) Then
                    Throw New IOException(reply)
                End If

            End If

        Loop While resumeUpload

    End Sub

#End Region

#Region "DeleteFile"

    Public Sub BeginDeleteFile(ByVal fileName As String)
        Me.mFileName = fileName
        Me.mOperazione = Operazione.DeleteFile
        Me.Start()
    End Sub

    ''' <summary>
    ''' DELE needs a 2xx reply (for example 250), otherwise the server text is thrown.
    ''' </summary>
    Public Sub DeleteFile(ByVal fileName As String)

        Me.resetMessaggi()
        If Not (Connected) Then
            Me.Login()
            If cancellazione() Then Exit Sub
        End If

        sendCommand("DELE " + fileName)

        If replayCode <> CodiciReply.PositiveCompletion_2xx Then
            Throw New IOException(reply)
        End If


    End Sub

#End Region

#Region "RenameFile"
    Public Sub BeginRenameFile(ByVal fileName As String, ByVal newFileName As String)
        Me.mFileName = fileName
        Me.mNewFileName = newFileName
        Me.mOperazione = Operazione.RenameFile
        Me.Start()
    End Sub
    ''' <summary>
    ''' Rename takes two commands in order: RNFR must get 3xx (350 pending) before RNTO, and RNTO
    ''' must get 2xx.
    ''' </summary>
    Public Sub RenameFile(ByVal fileName As String, ByVal newFileName As String)

        Me.resetMessaggi()
        If Not (Connected) Then
            Me.Login()
            If cancellazione() Then Exit Sub
        End If

        sendCommand("RNFR " + fileName)
        If replayCode <> CodiciReply.PositiveIntermediate_3xx Then
            Throw New IOException(reply)
        End If

        If cancellazione() Then Exit Sub
        sendCommand("RNTO " + newFileName)
        If replayCode <> CodiciReply.PositiveCompletion_2xx Then
            Throw New IOException(reply)
        End If
    End Sub

#End Region

#Region "CreateDirectory"

    Public Sub BeginCreateDirectory(ByVal dirName As String)
        Me.mDirName = dirName
        Me.mOperazione = Operazione.CreateDirectory
        Me.Start()
    End Sub

    Public Sub CreateDirectory(ByVal dirName As String)
        Me.resetMessaggi()
        If Not (Connected) Then
            Me.Login()
            If cancellazione() Then Exit Sub
        End If

        ' MKD needs a 2xx reply (for example 257).
        sendCommand("MKD " + dirName)
        If replayCode <> CodiciReply.PositiveCompletion_2xx Then
            Throw New IOException(reply)
        End If


    End Sub

#End Region

#Region "RemoveDirectory"
    Public Sub BeginRemoveDirectory(ByVal dirName As String)
        Me.mDirName = dirName
        Me.mOperazione = Operazione.RemoveDirectory
        Me.Start()
    End Sub

    Public Sub RemoveDirectory(ByVal dirName As String)
        Me.resetMessaggi()
        If Not (Connected) Then
            Me.Login()
            If cancellazione() Then Exit Sub
        End If

        ' RMD needs a 2xx reply.
        sendCommand("RMD " + dirName)
        If replayCode <> CodiciReply.PositiveCompletion_2xx Then
            Throw New IOException(reply)
        End If
    End Sub

#End Region

#Region "Parent e Current e ChangeDirectory"

#Region "ParentDirectory"

    Public Sub BeginParentDirectory()
        Me.mOperazione = Operazione.ParentDirectory
        Me.Start()
    End Sub
    Public Sub ParentDirectory()

        Me.resetMessaggi()

        If Not (Connected) Then
            Me.Login()
            If cancellazione() Then Exit Sub
        End If

        ' CDUP moves up one level and needs a 2xx reply.
        sendCommand("CDUP")


        If replayCode <> CodiciReply.PositiveCompletion_2xx Then
            Throw New IOException(reply)
        End If

        ' Refreshes mRemotePath from PWD so it matches the new location.
        Me.CurrentDirectory()

    End Sub

#End Region

#Region "CurrentDirectory"

    Public Sub BeginCurrentDirectory()
        Me.mOperazione = Operazione.CurrentDirectory
        Me.Start()
    End Sub
    ''' <summary>
    ''' Returns the quoted path from the PWD reply and stores it in mRemotePath, which OnCompleted
    ''' passes to CurrentDirectoryCompleted.
    ''' </summary>
    Public Function CurrentDirectory() As String
        Me.resetMessaggi()
        If Not (Connected) Then
            Me.Login()
            If cancellazione() Then Return Nothing
        End If

        sendCommand("PWD")

        If replayCode <> CodiciReply.PositiveCompletion_2xx Then
            Throw New IOException(reply)
        End If

        ' For the reply 257 "/pub/data" is current directory, i and j are the positions of the two
        ' quotes, and the text between them, /pub/data, is taken.
        Dim i As Integer = reply.IndexOf(ControlChars.Quote)
        Dim j As Integer = reply.IndexOf(ControlChars.Quote, i + 1)
        mRemotePath = reply.Substring(i + 1, j - i - 1)
        Return mRemotePath

    End Function

#End Region

#Region "ChangeDirectory"
    Public Sub BeginChangeDirectory(ByVal dirName As String)
        Me.mDirName = dirName
        Me.mOperazione = Operazione.ChangeDirectory
        Me.Start()
    End Sub
    Public Sub ChangeDirectory(ByVal dirName As String)
        ' "." sends no command and leaves mRemotePath as it is, so a login with "." stays in the
        ' server's starting directory.
        If dirName.Equals(".") Then Exit Sub

        Me.resetMessaggi()
        If Not (Connected) Then
            Me.Login()
            If cancellazione() Then Exit Sub
        End If

        sendCommand("CWD " + dirName)

        If replayCode <> CodiciReply.PositiveCompletion_2xx Then
            Throw New IOException(reply)
        End If

        ' Refreshes mRemotePath with the path the server reports after CWD.
        Me.CurrentDirectory()
    End Sub
#End Region

#End Region

#Region "SetBinary"

    ''' <summary>
    ''' True sends TYPE I (binary); False sends TYPE A (ASCII). Both need a 2xx reply.
    ''' </summary>
    Public Sub SetBinaryMode(ByVal mode As Boolean)

        If mode Then
            sendCommand("TYPE I")
        Else
            sendCommand("TYPE A")
        End If

        If replayCode <> CodiciReply.PositiveCompletion_2xx Then
            Throw New IOException(reply)
        End If

    End Sub

#End Region

#Region "CleanUp Risposte"
    ''' <summary>
    ''' Reads lines until the last line of a reply. A line whose fourth character is "-" (for
    ''' example "220-Welcome") or one that starts with four spaces continues the reply, and "220
    ''' Ready" ends it.
    ''' </summary>
    Private Sub readReply()
        Do
            mReply = Me.readLine(False)
        Loop While mReply.Substring(3, 1) = "-" OrElse mReply.Substring(0, 4) = "    "

        ' The code comes from the first three characters. For example "331 Password required"
        ' gives 331 and PositiveIntermediate_3xx.
        mReplyValue = Integer.Parse(mReply.Substring(0, 3))

        Try
            mReplayCode = CType(Integer.Parse(mReply.Substring(0, 1)), CodiciReply)
        Catch ex As Exception

            mReplayCode = CodiciReply.ErrorCode
        End Try
    End Sub

    ''' <summary>
    ''' Text after the code and the space: "213 12345" gives "12345".
    ''' </summary>
    Private Function textReply() As String
        Return reply.Substring(4)
    End Function


    ''' <summary>
    ''' Closes and forgets all three sockets. Connected then turns False, and the next operation
    ''' logs in again.
    ''' </summary>
    Private Sub cleanup()
        If Not (mClientSocket Is Nothing) Then
            mClientSocket.Close()
            mClientSocket = Nothing
        End If
        If cSocket IsNot Nothing Then
            cSocket.Close()
            cSocket = Nothing
        End If
        If sSocket IsNot Nothing Then

            sSocket.Close()
            sSocket = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Drops buffered lines and any bytes already waiting on the control socket, so the next reply
    ''' read belongs to the next command. The discarded text still goes to the log through readLine.
    ''' </summary>
    Private Sub resetMessaggi()
        mNumMsgReadline = 0
        If Not (mClientSocket Is Nothing) AndAlso mClientSocket.Available > 0 Then
            Me.readLine(True)
            mNumMsgReadline = 0
        End If
    End Sub

    ''' <summary>
    ''' Returns one reply line. When nothing is buffered it receives from the socket, splits the
    ''' text on LF, returns the first line and keeps the rest. With clearMsg the rest is discarded.
    ''' </summary>
    Private Function readLine(ByVal clearMsg As Boolean) As String
        Dim split As Char = ControlChars.Lf
        Dim textReturn As String = String.Empty
        If mNumMsgReadline = 0 Then

            Do
                Array.Clear(mBuffer, 0, BLOCK_SIZE)
                Dim nBytes As Integer
                Try
                    ' This receive blocks until data arrives or the socket timeout passes. Socket
                    ' errors are rethrown with their error code and message.
                    nBytes = mClientSocket.Receive(mBuffer, mBuffer.Length, SocketFlags.None)
                Catch ex As SocketException
                    Throw New Exception(Testi.TestiDLL.ErroreConnessione & ex.ErrorCode & ControlChars.NewLine & ex.Message)
                End Try

                ' Receives until Available is 0, so only bytes already arrived are joined; text
                ' arriving later is left for the next call.
                textReturn += ASCII.GetString(mBuffer, 0, nBytes)
            Loop While (mClientSocket.Available <> 0)

            textReturn = textReturn.TrimEnd(mCharsLfCr)
            Me.OnLog(textReturn)
            ' Only the end of the whole text is trimmed. Earlier lines keep their CR, which
            ' readReply ignores because it checks only the first four characters.
            mMessaggiReadline = textReturn.Split(split)


            ' For example "220-Hi\r\n220 Ready" becomes "220-Hi\r" and "220 Ready". The first is
            ' returned, and the index 1 makes the next call return the second.
            If mMessaggiReadline.Length > 1 AndAlso Not clearMsg Then
                mNumMsgReadline = 1
            End If
            readLine = mMessaggiReadline(0)
        Else

            ' Returns the next buffered line and sets the index back to 0 after the last one, so
            ' the call after that receives from the socket again.
            textReturn = mMessaggiReadline(mNumMsgReadline)
            If mMessaggiReadline.Length > 1 + mNumMsgReadline Then
                mNumMsgReadline += 1
            Else
                mNumMsgReadline = 0

            End If
            readLine = textReturn
        End If

    End Function

    ''' <summary>
    ''' Sends one command line and reads its reply before returning, so callers can test replyValue
    ''' and replayCode right away.
    ''' </summary>
    Private Sub sendCommand(ByVal command As String)

        Dim logText As String = command
        ' The password is shown masked in both the log and the progress text.
        If command.StartsWith("PASS ") Then logText = "PASS ****"
        Me.OnLog(logText)
        Me.OnProgress(logText)

        ' Lines end in CRLF and are sent as ASCII, where any non-ASCII character becomes '?'.
        command += ControlChars.CrLf
        Dim cmdBytes As Byte() = ASCII.GetBytes(command)
        ' Stale reply text is dropped before sending, so readReply cannot pick up an earlier
        ' reply.
        resetMessaggi()
        Try
            mClientSocket.Send(cmdBytes, cmdBytes.Length, SocketFlags.None)
        Catch ex As SocketException
            Throw New Exception(Testi.TestiDLL.ErroreConnessione & ex.ErrorCode & ControlChars.NewLine & ex.Message)
        End Try

        readReply()
    End Sub



    'Per il passive mode
    Private Function createDataSocket() As Socket

        ' Sends PASV and connects to the port the server names in the 227 reply. Returns the
        ' connected data socket.
        Dim index1, index2, len As Integer
        Dim partCount, i, j, port As Integer
        Dim buffer, ipData, ipText As String
        Dim portArray(6) As Integer
        Const Criterio As String = "PASV"

        sendCommand(Criterio)

        ' A 500 reply to PASV is reported with the message that passive mode is not supported.
        If replyValue = 500 Then

            Throw New IOException(Testi.TestiDLL.ModPassivaNonSupportata)

        ElseIf replyValue <> 227 Then

            Throw New IOException(reply)

        End If

        ' The six comma-separated numbers sit between the parentheses of the 227 reply.
        index1 = reply.IndexOf("(")
        index2 = reply.IndexOf(")")

        ipData = reply.Substring(index1 + 1, index2 - index1 - 1)

        len = ipData.Length
        partCount = 0
        buffer = String.Empty

        ' Digits are gathered until each comma or the last character, then stored as the next
        ' number. For "(192,168,1,2,19,137)" the numbers are 192, 168, 1, 2, 19, 137.
        For i = 0 To len - 1

            If partCount <= 6 Then

                Dim ch As Char = Char.Parse(ipData.Substring(i, 1))

                ' Any character other than a digit or a comma, such as a space, makes the reply
                ' count as malformed.
                If Char.IsDigit(ch) Then
                    buffer += ch
                ElseIf ch <> "," Then
                    Throw New IOException("Malformed PASV reply: " + reply)
                End If

                If (ch = ",") Or (i + 1 = len) Then
                    Try
                        portArray(partCount) = Int32.Parse(buffer)
                        partCount += 1
                        buffer = ""
                    Catch ex As Exception
                        Throw New IOException("Malformed PASV reply: " + reply)
                    End Try
                End If

            Else
                Throw New IOException("Malformed PASV reply: " + reply)
            End If

        Next

        ipText = CStr(portArray(0)) + "." + CStr(portArray(1)) +
                        "." + CStr(portArray(2)) + "." + CStr(portArray(3))

        'Value of 5th & 6th number
        j = portArray(4) << 8
        ' The fifth number is the high byte and the sixth the low byte: 19 << 8 = 4864, plus 137,
        ' gives port 5001.
        port = j + portArray(5)


        Dim s As New Socket(AddressFamily.InterNetwork,
                            SocketType.Stream,
                            ProtocolType.Tcp)

        s.ReceiveTimeout = mTimeout
        s.SendTimeout = mTimeout

        'The data connection goes to the host of the control connection
        Dim controlEndPoint As IPEndPoint = DirectCast(mClientSocket.RemoteEndPoint, IPEndPoint)
        ' Only the port comes from the reply; the address is the one the control socket is
        ' connected to.
        Dim ep As New IPEndPoint(controlEndPoint.Address, port)

        Try
            s.Connect(ep)
        Catch e As Exception
            Throw e
        End Try

        Return s

    End Function

    'Se non è in passive mode
    Private Function listenDataSocket() As Socket

        ' Opens a listening socket for active mode, sends its address in PORT and returns it for
        ' the caller to Accept on after LIST, RETR or STOR.
        Dim s As New Socket(AddressFamily.InterNetwork,
                            SocketType.Stream,
                            ProtocolType.Tcp)
        s.ReceiveTimeout = mTimeout
        s.SendTimeout = mTimeout
        Dim mySock As IPEndPoint = DirectCast(mClientSocket.LocalEndPoint, IPEndPoint)
        ' Binds to the local address the control connection uses, with port 0 so the system picks
        ' a free port.
        s.Bind(New IPEndPoint(IPAddress.Parse(mySock.Address.ToString), 0))

        Dim localEndPoint As IPEndPoint = DirectCast(s.LocalEndPoint, IPEndPoint)
        Const portCommand As String = "PORT "
        ' Listening before PORT is sent, since a server may connect as soon as it accepts PORT;
        ' callers Accept on this socket after LIST, RETR or STOR is accepted.
        s.Listen(25)

        ' PORT takes four address numbers and two port bytes. For example port 50001 is sent as
        ' 195,81, since 195 * 256 + 81 = 50001.
        sendCommand(portCommand + mySock.Address.ToString.Replace("."c, ","c) + "," +
                (localEndPoint.Port \ 256).ToString + "," +
                        (localEndPoint.Port Mod 256).ToString)

        ' PORT needs a 2xx reply (200).
        If replayCode <> CodiciReply.PositiveCompletion_2xx Then
            Throw New IOException(reply)
        End If

        Return s

    End Function

#End Region

#End Region

#Region "Override"

    ''' <summary>
    ''' True when a cancel was requested; callers then stop early and return Nothing or nothing. The
    ''' cancel is acknowledged to the base class only while IsRunning is true.
    ''' </summary>
    Private Function cancellazione() As Boolean
        If Me.CancelRequested Then
            If Me.IsRunning Then
                Me.AcknowledgeCancel()
            End If
            Return True
        End If
        Return False


    End Function

    ''' <summary>
    ''' Runs the direct method named by mOperazione with the arguments the Begin method stored.
    ''' </summary>
    Protected Overrides Sub DoWork()

        Try

            Select Case mOperazione

                Case Operazione.Login
                    Me.Login()


                Case Operazione.Logout
                    Me.Logout()

                Case Operazione.GetList
                    Me.GetList(mMask)

                Case Operazione.GetFileSize
                    Me.GetFileSize(mFileName)

                Case Operazione.ChangeDirectory
                    Me.ChangeDirectory(mDirName)

                Case Operazione.CurrentDirectory
                    Me.CurrentDirectory()

                Case Operazione.ParentDirectory
                    Me.ParentDirectory()

                Case Operazione.RemoveDirectory
                    Me.RemoveDirectory(mDirName)

                Case Operazione.CreateDirectory
                    Me.CreateDirectory(mDirName)

                Case Operazione.RenameFile
                    Me.RenameFile(mFileName, mNewFileName)

                Case Operazione.DeleteFile
                    Me.DeleteFile(mFileName)

                Case Operazione.UploadFile
                    Me.UploadFile(mFileName, mResume)


                Case Operazione.DownloadFile

                    Me.DownloadFile(mFileName, mLocalFileName, mResume)

            End Select


        Catch ex As Exception
            ' Cancel closes the sockets, so a blocked call fails with an exception. That exception
            ' is swallowed when a cancel was requested and rethrown otherwise.
            cancellazione()
            If Not CancelRequested Then
                Throw ex
            End If

        End Try
    End Sub


    ''' <summary>
    ''' Closing the sockets makes any blocked Receive, Accept or Connect fail, so the running
    ''' operation stops. The fields are not cleared here.
    ''' </summary>
    Public Overrides Sub Cancel()


        MyBase.Cancel()
        If Not (mClientSocket Is Nothing) Then

            mClientSocket.Close()
        End If
        If Not (cSocket Is Nothing) Then
            cSocket.Close()


        End If
        If Not (sSocket Is Nothing) Then

            sSocket.Close()


        End If

    End Sub

    ''' <summary>
    ''' Raises the event for the finished operation. GetList, GetFileSize and CurrentDirectory pass
    ''' the results kept in mFileInfo, mSize and mRemotePath; the other operations raise
    ''' CommandCompleted with their command.
    ''' </summary>
    Protected Overrides Sub OnCompleted()

        MyBase.OnCompleted()

        Select Case mOperazione

            Case Operazione.Login
                Me.OnCommandCompleted(ComandiFTP.Login)

            Case Operazione.Logout
                Me.OnCommandCompleted(ComandiFTP.Logout)

            Case Operazione.GetList
                Me.OnGetListCompleted(Me.mFileInfo)

            Case Operazione.GetFileSize
                Me.OnGetFileSizeCompleted(mSize)

            Case Operazione.ChangeDirectory
                Me.OnCommandCompleted(ComandiFTP.ChangeDirectory)

            Case Operazione.CurrentDirectory
                Me.OnCurrentDirectory(mRemotePath)

            Case Operazione.ParentDirectory
                Me.OnCommandCompleted(ComandiFTP.ParentDirectory)

            Case Operazione.RemoveDirectory
                Me.OnCommandCompleted(ComandiFTP.RemoveDirectory)

            Case Operazione.CreateDirectory
                Me.OnCommandCompleted(ComandiFTP.CreateDirectory)

            Case Operazione.RenameFile
                Me.OnCommandCompleted(ComandiFTP.RenameFile)

            Case Operazione.DeleteFile
                Me.OnCommandCompleted(ComandiFTP.DeleteFile)

            Case Operazione.UploadFile
                Me.OnCommandCompleted(ComandiFTP.UploadFile)

            Case Operazione.DownloadFile
                Me.OnCommandCompleted(ComandiFTP.DownloadFile)
        End Select

    End Sub

#Region "Eventi"

#Region "Eventi di Stream"

#Region "GetFileSize"

    'evento GetSizeFile
    Public Event GetFileSizeCompleted As GetFileSizeCompletedEventHandler

    ''' <summary>
    ''' With no Target the event is raised on the current thread. Otherwise the event's delegate is
    ''' queued on Target with BeginInvoke, which runs it on the thread that owns Target.
    ''' </summary>
    Protected Sub OnGetFileSizeCompleted(ByVal size As Long)

        Dim ev As New GetFileSizeCompletedEventArgs(size)

        If Target Is Nothing Then
            RaiseEvent GetFileSizeCompleted(Me, ev)
        Else
            Target.BeginInvoke(GetFileSizeCompletedEvent, {Me, ev})
        End If

    End Sub

#End Region

#Region "GetList"

    'evento Get List File
    Public Event GetListCompleted As GetListCompletedEventHandler

    ''' <summary>
    ''' Same Target rule as OnGetFileSizeCompleted, carrying the listing entries.
    ''' </summary>
    Protected Sub OnGetListCompleted(ByVal fi As FileInfoFTP())

        Dim ev As New GetListCompletedEventArgs(fi)
        If Target Is Nothing Then
            RaiseEvent GetListCompleted(Me, ev)
        Else
            Target.BeginInvoke(GetListCompletedEvent, {Me, ev})
        End If

    End Sub
#End Region

#End Region


#Region "Command Completed"
    ''' <summary>
    ''' Raised for operations that return no data.
    ''' </summary>
    Public Event CommandCompleted As CommandCompletedEventHandler
    Public Event CurrentDirectoryCompleted As Landador.Background.MsgEventHandler
    ''' <summary>
    ''' Same Target rule as OnGetFileSizeCompleted, carrying the finished command.
    ''' </summary>
    Protected Sub OnCommandCompleted(ByVal cmd As ComandiFTP)

        Dim ev As New CommandCompletedEventArgs(cmd)
        If Target Is Nothing Then
            RaiseEvent CommandCompleted(Me, ev)
        Else
            Target.BeginInvoke(CommandCompletedEvent, {Me, ev})
        End If

    End Sub

    ''' <summary>
    ''' Same Target rule, carrying the path read from PWD.
    ''' </summary>
    Protected Sub OnCurrentDirectory(ByVal dir As String)

        Dim ev As New Background.MsgEventArgs(dir)
        If Target Is Nothing Then
            RaiseEvent CurrentDirectoryCompleted(Me, ev)
        Else
            Target.BeginInvoke(CurrentDirectoryCompletedEvent, {Me, ev})
        End If

    End Sub

#End Region

#End Region

#End Region

#End Region

#Region "Private Class"
    ''' <summary>
    ''' Each value equals the first digit of a reply code, so readReply can cast that digit straight
    ''' to this type.
    ''' </summary>
    Private Enum CodiciReply
        ErrorCode = 0
        PositivePreliminary_1xx = 1
        PositiveCompletion_2xx = 2
        PositiveIntermediate_3xx = 3
        TransientNegativeCompletion_4xx = 4
        PermanentNegativeCompletion_5xx = 5
    End Enum

    ''' <summary>
    ''' The value chosen by the last Begin method.
    ''' </summary>
    Private Enum Operazione
        ''' <summary>
        ''' Default value until a Begin method runs; DoWork and OnCompleted have no case for it.
        ''' </summary>
        Niente
        Login
        GetList
        GetFileSize
        ''' <summary>
        ''' Neither DoWork nor OnCompleted has a case for this value.
        ''' </summary>
        SetBinaryMode
        DownloadFile
        UploadFile
        DeleteFile
        RenameFile
        CreateDirectory
        RemoveDirectory
        CurrentDirectory
        ChangeDirectory
        Logout
        ParentDirectory

    End Enum

#End Region


End Class
End Namespace
