Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Landador.FTP

Public Class FtpTests
    ''' <summary>
    ''' Runs body with a temporary root folder, its served folder root/ftp/data holding "fan 1.log",
    ''' and the port of a local anonymous, writable pyftpdlib server over root/ftp.
    ''' </summary>
    Private Shared Sub WithServer(body As Action(Of String, String, Integer))
        ' Each run gets its own root, so served files never carry over between tests.
        Dim root As String = Path.Combine(Path.GetTempPath(), "utiltest-" & Guid.NewGuid.ToString("N"))
        Dim data As String = Path.Combine(root, "ftp", "data")
        Directory.CreateDirectory(data)
        IO.File.WriteAllText(Path.Combine(data, "fan 1.log"), "speed=1200")
        ' Binding to port 0 and stopping at once yields a port that was free a moment ago for the
        ' server to take.
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port As Integer = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        Using server = Process.Start(New ProcessStartInfo("/usr/bin/python3", $"-m pyftpdlib -i 127.0.0.1 -p {port} -w -d ""{Path.Combine(root, "ftp")}""") With {.UseShellExecute = False, .RedirectStandardError = True})
            Try
                Dim t0 = DateTime.Now
                ' Retries connecting every 100 ms; after 10 seconds the When filter lets the
                ' SocketException escape and fail the test.
                Do
                    Try
                        Using c As New TcpClient("127.0.0.1", port)
                        End Using
                        Exit Do
                    Catch ex As SocketException When (DateTime.Now - t0).TotalSeconds < 10
                        Thread.Sleep(100)
                    End Try
                Loop
                body(root, data, port)
            Finally
                ' Killing in Finally stops the server even when body throws.
                server.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ListsDownloadsAndUploads()
        WithServer(
            Sub(root, data, port)
                ' The server serves root/ftp, so the remote folder /data is the local folder data.
                Dim ftp As New ClientFTP("127.0.0.1", "/data", "anonymous", "test", port) With {.Timeout = 5000}
                Dim list As FileInfoFTP() = Nothing, failure As Exception = Nothing
                ' Handlers go on before BeginGetList so completion is not missed; any failure
                ' becomes the assertion message.
                AddHandler ftp.GetListCompleted, Sub(s, e) list = e.FileInfo
                AddHandler ftp.Failed, Sub(s, e) failure = e.Exception
                ftp.BeginGetList()
                Assert.True(ftp.WaitUntilDone(), failure?.ToString)
                Dim entry = Assert.Single(list)
                Assert.Equal("fan 1.log", entry.Name)
                ' 10 is the length of "speed=1200".
                Assert.Equal(10, entry.Size)
                Assert.False(entry.IsDirectory)

                ftp.PassiveMode = True
                Dim upload As String = Path.Combine(root, "fan 2.log")
                ' CR LF pairs, 0 and 255 make the comparison fail if the transfer rewrites line
                ' endings or any byte.
                Dim bytes As Byte() = {1, 13, 10, 200, 13, 10, 0, 255}
                IO.File.WriteAllBytes(upload, bytes)
                ftp.UploadFile(upload)
                ' Reading from data checks the bytes as the server stored them, apart from what
                ' the client reports.
                Assert.Equal(bytes, IO.File.ReadAllBytes(Path.Combine(data, "fan 2.log")))
                Assert.Equal(bytes.Length, ftp.GetFileSize("fan 2.log"))
                Dim local As String = Path.Combine(root, "copy.log")
                ftp.DownloadFile("fan 1.log", local)
                Assert.Equal("speed=1200", IO.File.ReadAllText(local))
                ftp.Logout()
            End Sub)
    End Sub

    ''' <summary>
    ''' Runs body, as WithServer does, with a passive-mode client of that server, and logs it out after.
    ''' </summary>
    Private Shared Sub WithPassiveClient(body As Action(Of ClientFTP, String, String))
        WithServer(
            Sub(root, data, port)
                Dim ftp As New ClientFTP("127.0.0.1", "/data", "anonymous", "test", port) With {.Timeout = 5000, .PassiveMode = True}
                body(ftp, root, data)
                ftp.Logout()
            End Sub)
    End Sub

    <Fact>
    Public Sub DownloadReplacesALongerLocalFile()
        WithPassiveClient(
            Sub(ftp, root, data)
                Dim local As String = Path.Combine(root, "copy.log")
                ' The local file is longer than the 10-byte download, so any leftover tail shows
                ' the file was overwritten in place rather than replaced.
                IO.File.WriteAllText(local, "speed=900, an older and longer log")
                ftp.DownloadFile("fan 1.log", local)
                Assert.Equal("speed=1200", IO.File.ReadAllText(local))
            End Sub)
    End Sub

    <Fact>
    Public Sub UploadOfAMissingLocalFileKeepsTheRemoteFile()
        WithPassiveClient(
            Sub(ftp, root, data)
                ' root holds no "fan 1.log", only data does, so the upload must throw and leave
                ' the remote file's text unchanged.
                Assert.Throws(Of IOException)(Sub() ftp.UploadFile(Path.Combine(root, "fan 1.log")))
                Assert.Equal("speed=1200", IO.File.ReadAllText(Path.Combine(data, "fan 1.log")))
            End Sub)
    End Sub
End Class
