' Checks a web endpoint for the latest application version and reports the outcome through the
' single UpdateAvailable event. BeginCheck starts an asynchronous HTTP request. Its callback,
' which may run on another thread, parses the XML body into a VersionDS, stores the version and
' link or the error text, then calls OnUpdateAvailable. When needed, OnUpdateAvailable marshals
' the event onto the synchronizing object's thread. Listeners read Version, Link, IsError and
' ErrorString once the event fires.
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.IO
Imports Landador.Extensions
Imports System.ComponentModel
Namespace Update
Friend Class Updater

    Private mID As Integer
    Private mUrl As String
    Private mHttpWebRequest As HttpWebRequest
    Private mRequestStream As Stream

    Private mVersion As System.Version = Nothing
    Private mLink As String = String.Empty

    Private mIsError As Boolean
    Private mErrorString As String = String.Empty

    Private mSynchronizingObject As ISynchronizeInvoke

    Public Sub New(ByVal id As Integer, ByVal synchronizeInvoke As ISynchronizeInvoke)
        MyBase.New()
        mSynchronizingObject = synchronizeInvoke
        mID = id
        ' The ticks value makes every query string unique, so no cache along the way can answer
        ' with an older result.
        mUrl = "https://www.vendor-updates.example/software-version.php?id={0}&{1}".FormatWith(id, Now.Ticks)
    End Sub

    Public Sub BeginCheck()
        Dim uri As Uri = New Uri(mUrl)
        mHttpWebRequest = WebRequest.Create(uri)
        mHttpWebRequest.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
        ' The certificate is accepted only when validation reported no policy errors. The callback
        ' is set on ServicePointManager, so it applies to every request the process makes.
        ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf validateCertification)
        mHttpWebRequest.BeginGetResponse(AddressOf getResponseCallback, mHttpWebRequest)
    End Sub

    Private Function validateCertification(ByVal sender As Object, ByVal certification As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As SslPolicyErrors) As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function

    Public Event UpdateAvailable As EventHandler
    Private Sub getResponseCallback(ByVal asynchronousResult As IAsyncResult)
        Dim sbb As New VersionDS
        ' Static keeps this flag for the life of the Updater instance. A secure-channel failure
        ' therefore restarts the check once, and a second one falls through to the error branch.
        Static allowRetry As Boolean = True
        Try
            Dim responseString As String = Nothing
            Using response As HttpWebResponse = CType(CType(asynchronousResult.AsyncState, HttpWebRequest).EndGetResponse(asynchronousResult), HttpWebResponse)
                Using streamResponse As Stream = response.GetResponseStream
                    Using reader As StreamReader = New StreamReader(streamResponse)
                        responseString = reader.ReadToEnd
                    End Using
                End Using
            End Using


            ' An empty or whitespace body leaves every field unchanged and raises no event.
            If responseString.IsNotEmptyOrWhiteSpace Then
                Dim streamreader As System.IO.StringReader = New StringReader(responseString)
                sbb.ReadXml(streamreader)
                streamreader.Close()
                ' Only the first Application row is read. A missing row or a version string such
                ' as "2.x" throws and is reported by the generic handler.
                With sbb.Application(0)
                    mLink = .Link
                    mVersion = New System.Version(.Version)
                    mIsError = False
                    OnUpdateAvailable()
                End With
            End If
        Catch ex As WebException
            If ex.Status = WebExceptionStatus.SecureChannelFailure AndAlso allowRetry Then
                allowRetry = False
                BeginCheck()
            Else
                mErrorString = ex.Message
                mIsError = True
                OnUpdateAvailable()
            End If
        Catch ex As Exception
            mIsError = True
            mErrorString = ex.Message
            OnUpdateAvailable()
        End Try
    End Sub

    Public ReadOnly Property Version() As System.Version
        Get
            Return mVersion
        End Get
    End Property

    Public ReadOnly Property Link() As String
        Get
            Return mLink
        End Get
    End Property

    Public ReadOnly Property IsError() As Boolean
        Get
            Return mIsError
        End Get
    End Property

    Public ReadOnly Property ErrorString() As String
        Get
            Return mErrorString
        End Get
    End Property

    ''' <summary>
    ''' The handler is copied first so an unsubscribe cannot clear it mid-call. BeginInvoke queues
    ''' the call on the owner's thread without waiting for it, and exceptions from direct calls are
    ''' swallowed.
    ''' </summary>
    Protected Friend Sub OnUpdateAvailable()
        Dim e As EventArgs = EventArgs.Empty
        Try
            Dim eventHandler As EventHandler = UpdateAvailableEvent
            If eventHandler IsNot Nothing Then
                If mSynchronizingObject IsNot Nothing AndAlso mSynchronizingObject.InvokeRequired Then
                    mSynchronizingObject.BeginInvoke(eventHandler, New Object() {Me, e})
                Else
                    eventHandler(Me, e)
                End If
            End If
        Catch
        End Try
    End Sub

    Public Sub Cancel()
        ' Aborting ends the pending callback with a WebException, which is then reported through
        ' UpdateAvailable as an error.
        mHttpWebRequest.Abort()
    End Sub

End Class
End Namespace
