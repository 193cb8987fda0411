' Asks a remote version service, over an HTTP GET, for the latest version and download link of the
' application identified by the constructor id, and exposes the result through read-only
' properties. Check builds the request URL, creates a fresh HttpClient for that call and hands the
' response body to parseResponse. After a first failure it retries once; only a second consecutive
' failure sets IsError and ErrorString. Cancel aborts whatever request the current client has in
' flight. Callers read Version, Link and IsError after awaiting Check.
Imports System.IO
Imports System.Net.Http
Imports Landador.Extensions

Namespace Update
Friend Class Updater

    ''' <summary>The "UpdateURL" setting of the program's .config file (appSettings), else the maker's server.</summary>
    Private Shared ReadOnly BaseURL As String = If(Global.System.Configuration.ConfigurationManager.AppSettings("UpdateURL"), "https://www.softwarevendor.example/software-version.php")

    ''' <summary>
    ''' Sent as the id query parameter on every request.
    ''' </summary>
    Private ReadOnly mID As Integer
    ''' <summary>
    ''' Non-Nothing only while a Check is running, because the Finally block disposes and clears it;
    ''' Cancel does nothing between checks.
    ''' </summary>
    Private mHttpClient As HttpClient
    Private mVersion As Version = Nothing
    Private mLink As String = String.Empty
    Private mIsError As Boolean
    Private mErrorString As String = String.Empty
    ''' <summary>
    ''' Counts consecutive failed requests. A value of 1 triggers the single retry at the end of
    ''' Check, and a success or the second failure resets it to 0.
    ''' </summary>
    Private mNumberOfChannelFailure As Integer = 0

    Public Sub New(id As Integer)
        mID = id
    End Sub

    Private Function validateCertificate(requestMessage As HttpRequestMessage, certificate As Security.Cryptography.X509Certificates.X509Certificate2, chain As Security.Cryptography.X509Certificates.X509Chain, sslErrors As Net.Security.SslPolicyErrors) As Boolean
        ' Accepts the server certificate only when the platform's own validation reported no SSL
        ' policy errors.
        Return sslErrors = Net.Security.SslPolicyErrors.None
    End Function

    ''' <summary>
    ''' Fills Version and Link from the first Application row of the XML body; an empty or
    ''' whitespace body leaves them unchanged. It returns False when the body contains the text
    ''' LicenseOk anywhere and True otherwise, so an empty body yields True.
    ''' </summary>
    Private Function parseResponse(response As String) As Boolean
        Dim ds As New VersionDS
        Dim continua As Boolean

        If response.IsNotEmptyOrWhiteSpace Then

            Dim sr As New StringReader(response)
            ds.ReadXml(sr)
            sr.Close()

            Dim r = ds.Application(0)
            mLink = r.Link
            mVersion = New Version(r.Version)
            mIsError = False
            r = Nothing

        End If

        If response.Contains("LicenseOk") Then
            continua = False
        Else
            continua = True
        End If

        Return continua

    End Function
    Public ReadOnly Property Version As Version
        Get
            Return mVersion
        End Get
    End Property

    Public ReadOnly Property Link As String
        Get
            Return mLink
        End Get
    End Property

    Public ReadOnly Property IsError As Boolean
        Get
            Return mIsError
        End Get
    End Property

    Public ReadOnly Property ErrorString As String
        Get
            Return mErrorString
        End Get
    End Property

    Public Sub Cancel()
        mHttpClient?.CancelPendingRequests()
    End Sub

    Public Async Function Check(uuid As String) As Task(Of Boolean)
        Dim url As String
        Dim uri As Uri

        If uuid.IsEmptyOrWhiteSpace Then
            ' The current tick count is appended as a bare query item, so id 7 gives
            ' ?id=7&<ticks>. With a uuid, the {2} placeholder puts it before the ticks:
            ' ?id=7&uuid=abc&<ticks>.
            url = BaseURL & "?id={0}&{1}".FormatWith(mID, Now.Ticks)
        Else
            url = BaseURL & "?id={0}&uuid={2}&{1}".FormatWith(mID, Now.Ticks, uuid)
        End If

        uri = New Uri(url)

        Dim handler As New HttpClientHandler With {
            .ServerCertificateCustomValidationCallback = AddressOf validateCertificate
        }
        mHttpClient = New HttpClient(handler)

        Try
            ' Any exception here, including a non-success status from EnsureSuccessStatusCode or
            ' an XML parse failure, goes to the Catch block.
            Dim response = Await mHttpClient.GetAsync(uri)
            response.EnsureSuccessStatusCode()
            Dim responseBody = Await response.Content.ReadAsStringAsync()

            Dim result = parseResponse(responseBody)
            mNumberOfChannelFailure = 0
            Return result
        Catch ex As Exception
            ' On a first failure the counter becomes 1, the Return is skipped, Finally runs and
            ' the retry below follows. If the retry also fails, the counter reaches 2, is reset,
            ' and the error is recorded.
            mNumberOfChannelFailure += 1

            If mNumberOfChannelFailure > 1 Then
                mNumberOfChannelFailure = 0
                mIsError = True

                ' For an HttpRequestException, the inner exception's message is used when there is
                ' one.
                If TypeOf ex Is HttpRequestException Then
                    Dim webEx = DirectCast(ex, HttpRequestException)
                    If Not webEx.InnerException Is Nothing Then
                        mErrorString = webEx.InnerException.Message
                    Else
                        mErrorString = webEx.Message
                    End If
                    webEx = Nothing
                Else
                    mErrorString = ex.Message
                End If

                Return True
            End If
        Finally
            mHttpClient.Dispose()
            mHttpClient = Nothing
        End Try

        ' The retry reuses the same uuid and gets a new URL with fresh ticks and a new client.
        If mNumberOfChannelFailure = 1 Then
            ' Riprova una seconda volta
            Return Await Check(uuid)
        End If

        Return True
    End Function

    Public Async Function Check() As Task(Of Boolean)
        Return Await Check(String.Empty)
    End Function
End Class
End Namespace
