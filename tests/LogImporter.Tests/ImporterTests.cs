/*
 * Runs the importer end to end. Each test writes a semicolon-separated log into a fresh temporary
 * tree, saves a Configuration to project.json and starts it through Launcher.Start as the App
 * does. It then polls the destination until the log shows up under bkp or err. Successful imports
 * are checked by reading DataTable0 and Channels straight from the device's SQLite file. One test
 * serves the logs from a local pyftpdlib server, and another drives UpdateManager's startup check
 * and the Updater's refusal of plain http setups through a local HttpListener.
 */
using it.dratefen.logimporter;
using it.dratefen.logimporter.csv;
using it.dratefen.logimporter.csv.Models;
using it.dratefen.updater;
using System;
using System.Collections.Concurrent;
using System.Data.SQLite;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using Xunit;

public class ImporterTests : IDisposable
{
    /// <summary>
    /// AssertImported expects rows from a log of this name in dev1_0.sqlite directly under the
    /// destination.
    /// </summary>
    const string LogName = "dev1_log20240102100000.csv";
    /// <summary>
    /// INDEX starts at 1 and the rows are one minute apart. INDEX and TIME are names IsExcluded
    /// keeps out of DataTable0. FAIL and UNKNOW are non-numeric readings whose stored values
    /// AssertImported pins as 0 and -130.
    /// </summary>
    const string Log = "INDEX;TIME;T1;P1\n1;2024-01-02 10:00:00;21;FAIL\n2;2024-01-02 10:01:00;22;3\n3;2024-01-02 10:02:00;UNKNOW;4\n";

    /// <summary>
    /// xUnit builds a new instance per test, so each test gets its own random temp root and no
    /// files are shared between tests.
    /// </summary>
    readonly string root = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    readonly string destination;
    Processor processor;

    public ImporterTests()
    {
        destination = Directory.CreateDirectory(Path.Combine(root, "out")).FullName;
    }

    public void Dispose()
    {
        // Exit is called before deleting root, since Launcher left the Processor running Loop on a
        // background thread over folders under root.
        processor?.Exit(true);
        Directory.Delete(root, true);
    }

    // A log written a minute ago: the importer skips files younger than its poll delay.
    static void WriteLog(string folder, string name, string text)
    {
        string file = Path.Combine(Directory.CreateDirectory(folder).FullName, name);
        File.WriteAllText(file, text);
        File.SetLastWriteTime(file, DateTime.Now.AddMinutes(-1));
    }

    // Saves the configuration, loads it back and starts the importer as the App does.
    void Start(Source source)
    {
        string project = Path.Combine(root, "project.json");
        // The configuration is saved first so Launcher.Start takes its File.Exists branch and
        // loads it. PollDelay 200 keeps polling quick, and LogToFile false makes Launcher pass no
        // folder to Logger.Configure.
        new Configuration { Source = source, Destination = destination, PollDelay = 200, LogToFile = false }.SaveToFile(project);
        processor = Launcher.Start(project);
    }

    static void WaitFor(Func<bool> done)
    {
        Stopwatch watch = Stopwatch.StartNew();
        while (!done())
        {
            // Fails the test after 40 seconds instead of hanging, re-checking the condition every
            // 100 ms.
            Assert.True(watch.Elapsed < TimeSpan.FromSeconds(40), "timed out");
            Thread.Sleep(100);
        }
    }

    static int FreePort()
    {
        // Port 0 lets the OS pick a free port, which is released again so the FTP server can bind
        // it.
        TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
        listener.Start();
        int port = ((IPEndPoint)listener.LocalEndpoint).Port;
        listener.Stop();
        return port;
    }

    // Waits for the source in bkp/, then reads the device's database.
    void AssertImported(string columns = "T1, P1, T1_Max", string expected = "21 0 21;22 3 22;-130 4 -130;")
    {
        // Waits until a copy of the log sits in any path containing bkp under the destination,
        // then reads the database.
        WaitFor(() => Directory.GetFiles(destination, LogName, SearchOption.AllDirectories).Any(f => f.Contains("bkp")));
        using (SQLiteConnection db = new SQLiteConnection("Data Source=" + Path.Combine(destination, "dev1_0.sqlite")))
        {
            db.Open();
            SQLiteDataReader rows = new SQLiteCommand("SELECT " + columns + " FROM DataTable0 ORDER BY TimeStamp", db).ExecuteReader();
            string values = "";
            while (rows.Read())
                values += string.Format("{0} {1} {2};", rows[0], rows[1], rows[2]);
            Assert.Equal(expected, values);
            // The first two rows are 60 s apart, so CalculateSMP writes 60 to every channel's
            // SamplingTime.
            Assert.Equal(60, new SQLiteCommand("SELECT SamplingTime FROM Channels WHERE Name='T1'", db).ExecuteScalar());
        }
    }

    [Fact]
    public void ImportsLocalFolder()
    {
        WriteLog(Path.Combine(root, "in"), LogName, Log);
        Start(new Source { Type = ConfigurationSource.DIRCTORY, Path = Path.Combine(root, "in") });
        AssertImported();
        // The source folder must be empty afterwards: the log left it and only the bkp copy
        // remains.
        Assert.Empty(Directory.GetFiles(Path.Combine(root, "in")));
    }

    // A log that brings its own max column, in another case than its channel, is imported whole.
    [Fact]
    public void ImportsLogWithOwnMaxColumn()
    {
        // Because t1_max ends with _MAX, CreateNew lists it as [T1_MAX] in the first pass and then
        // adds only T1_Min for T1. SQLite matches names without regard to case, so the query's
        // T1_Max reaches the t1_max column.
        WriteLog(Path.Combine(root, "in"), LogName, "INDEX;TIME;T1;t1_max\n1;2024-01-02 10:00:00;21;25\n2;2024-01-02 10:01:00;22;26\n");
        Start(new Source { Type = ConfigurationSource.DIRCTORY, Path = Path.Combine(root, "in") });
        AssertImported("T1, T1_Min, T1_Max", "21 21 25;22 22 26;");
    }

    // A log that goes on a session (its first INDEX is not 1) lands in its own device's last database,
    // not in one of a device whose name starts the same, nor does a stray file name stop it.
    [Fact]
    public void ContinuedLogSkipsOtherDevicesDatabases()
    {
        // Both are zero-byte files: dev10_3 shares the prefix dev1, and dev1_old has no number.
        // The assertion passes only if the rows reach dev1_0.sqlite instead.
        File.WriteAllText(Path.Combine(destination, "dev10_3.sqlite"), "");
        File.WriteAllText(Path.Combine(destination, "dev1_old.sqlite"), "");
        // Replacing "\n1;" changes only the first data row's INDEX, to 4, so the log no longer
        // starts a session.
        WriteLog(Path.Combine(root, "in"), LogName, Log.Replace("\n1;", "\n4;"));
        Start(new Source { Type = ConfigurationSource.DIRCTORY, Path = Path.Combine(root, "in") });
        AssertImported();
    }

    [Fact]
    public void ImportsFromFtp()
    {
        int port = FreePort();
        WriteLog(Path.Combine(root, "ftp", "logs"), LogName, Log);
        // pyftpdlib serves root/ftp on the free port. The -w flag grants write rights, which the
        // importer needs to delete the log afterwards, as asserted below.
        Process server = Process.Start("/usr/bin/python3", string.Format("-m pyftpdlib -i 127.0.0.1 -p {0} -w -d \"{1}\"", port, Path.Combine(root, "ftp")));
        try
        {
            // Retries until the server accepts TCP connections, so the importer's first FTP
            // request does not hit a closed port.
            WaitFor(() => { try { new TcpClient("127.0.0.1", port).Close(); return true; } catch (SocketException) { return false; } });
            Start(new Source { Type = ConfigurationSource.FTP, Server = "127.0.0.1", Port = port, Username = "anonymous", Password = "test", Path = "/logs" });
            AssertImported();
            Assert.False(File.Exists(Path.Combine(root, "ftp", "logs", LogName)));
        }
        finally
        {
            // Killed in finally so that a failed assertion does not leave the server running.
            server.Kill();
        }
    }

    [Fact]
    public void MovesFileWithoutIndexToErrors()
    {
        // Without an INDEX column the log is moved to err and no sqlite file is created.
        WriteLog(Path.Combine(root, "in"), LogName, "TIME;T1\n2024-01-02 10:00:00;21\n");
        Start(new Source { Type = ConfigurationSource.DIRCTORY, Path = Path.Combine(root, "in") });
        WaitFor(() => File.Exists(Path.Combine(destination, "err", LogName)));
        Assert.Empty(Directory.GetFiles(destination, "*.sqlite"));
    }

    // A log whose rows fail (two columns of one name) is not taken as imported: it goes to err/, as a file that fails whole.
    [Fact]
    public void MovesFileWithFailedRecordsToErrors()
    {
        // Two T1 headers give CreateNew two "T1" FLOAT columns, so creating DataTable0 fails with
        // an error other than Constraint, which ExecNonQuery rethrows.
        WriteLog(Path.Combine(root, "in"), LogName, "INDEX;TIME;T1;T1\n1;2024-01-02 10:00:00;21;22\n");
        Start(new Source { Type = ConfigurationSource.DIRCTORY, Path = Path.Combine(root, "in") });
        // Waits for the log in any folder, so a move to bkp makes the next assertion fail instead
        // of timing out.
        WaitFor(() => Directory.GetFiles(destination, LogName, SearchOption.AllDirectories).Any());
        Assert.True(File.Exists(Path.Combine(destination, "err", LogName)));
    }

    // The start checks the UpdateURL of App.config quietly and logs the answer; a newer version's setup over plain http is refused.
    [Fact]
    public void StartChecksForUpdatesAndUpdaterRefusesPlainHttpSetup()
    {
        // The listener answers every path with a version XML, except /li_setup.exe, which gets the
        // text SETUP. served is read on each request, so changing it changes the next answer.
        string url = "http://127.0.0.1:16420/";
        string served = "1.0.0.0";
        HttpListener http = new HttpListener();
        http.Prefixes.Add(url);
        http.Start();
        new Thread(() =>
        {
            while (true)
            {
                HttpListenerContext call = http.GetContext();
                bool setup = call.Request.Url.AbsolutePath == "/li_setup.exe";
                // With served null the status is 404, which WebClient reports as an error and
                // Updater.Check hands to Logger.Error.
                if (served == null && !setup)
                    call.Response.StatusCode = 404;
                byte[] body = Encoding.UTF8.GetBytes(setup ? "SETUP" : "<li><version>" + served + "</version><url>" + url + "li_setup.exe</url></li>");
                call.Response.OutputStream.Write(body, 0, body.Length);
                call.Response.Close();
            }
        }) { IsBackground = true }.Start();
        ConcurrentQueue<string> log = new ConcurrentQueue<string>();
        EventHandler<it.dratefen.logimporter.csv.LogEventArgs> logged = (s, e) => log.Enqueue(e.Message);
        // Logger messages from any thread are collected in a ConcurrentQueue for WaitFor to
        // search.
        Logger.LogEvent += logged;
        try
        {
            Start(new Source { Type = ConfigurationSource.DIRCTORY, Path = Directory.CreateDirectory(Path.Combine(root, "in")).FullName });
            WaitFor(() => log.Contains("NO UPDATE AVAILABLE"));
            served = null;
            UpdateManager.Check(false);
            WaitFor(() => log.Any(m => m.Contains("404")));

            served = "2.1.0.0";
            // The XPaths /li/version and /li/url match the XML the listener builds.
            Updater updater = new Updater(url + "li_ver.xml", "/li/version", "/li/url", "li_test_setup.exe");
            BlockingCollection<OnUpdateAvailableHandlerEventArgs> checks = new BlockingCollection<OnUpdateAvailableHandlerEventArgs>();
            BlockingCollection<OnUpdateDownloadCompleteHandlerEventArgs> downloads = new BlockingCollection<OnUpdateDownloadCompleteHandlerEventArgs>();
            updater.OnUpdateAvailable += (s, e) => checks.Add(e);
            updater.OnUpdateDownloaded += (s, e) => downloads.Add(e);

            updater.Check(false, new Version(2, 0, 0, 0));
            Assert.True(checks.TryTake(out OnUpdateAvailableHandlerEventArgs newer, 20000));
            Assert.True(newer.Available);
            Assert.Equal(new Version(2, 1, 0, 0), newer.Version);

            // Removing any earlier file lets File.Exists below show that this Download wrote
            // nothing.
            File.Delete(Path.Combine(Path.GetTempPath(), "li_test_setup.exe"));
            updater.Download();
            Assert.True(downloads.TryTake(out OnUpdateDownloadCompleteHandlerEventArgs setup, 20000));
            Assert.True(setup.Error);
            Assert.False(File.Exists(setup.Exe));
        }
        finally
        {
            // Unhooked in finally, because Logger is static and would otherwise keep feeding this
            // test's queue.
            Logger.LogEvent -= logged;
            http.Stop();
        }
    }
}
