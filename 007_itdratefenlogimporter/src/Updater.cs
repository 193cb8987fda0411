using it.dratefen.logimporter.csv;
using System;
using System.IO;
using System.Net;
using System.Xml;

namespace it.dratefen.updater
{
    public class OnUpdateAvailableHandlerEventArgs : EventArgs
    {
        public bool Available { get; set; }
        public Version Version { get; set; }
        public bool Interactive { get; set; }
    }

    public class OnUpdateDownloadCompleteHandlerEventArgs : EventArgs
    {
        public bool Error { get; set; }
        public string Exe { get; set; }
    }

    /// <summary>
    /// Reads the version and the setup URL from an XML file at url, at the XPaths given; Download saves the setup to the temp folder,
    /// only from an https setup URL (else it reports an error and downloads nothing).
    /// Both events are raised on the caller's synchronization context.
    /// </summary>
    public class Updater
    {
        readonly string url, versionPath, setupPath, setupName;
        string setupUrl;

        public event EventHandler<OnUpdateAvailableHandlerEventArgs> OnUpdateAvailable;
        public event EventHandler<OnUpdateDownloadCompleteHandlerEventArgs> OnUpdateDownloaded;

        public Updater(string url, string versionPath, string setupPath, string setupName)
        {
            this.url = url;
            this.versionPath = versionPath;
            this.setupPath = setupPath;
            this.setupName = setupName;
        }

        public void Check(bool interactive, Version current)
        {
            WebClient client = new WebClient();
            client.DownloadStringCompleted += (s, e) =>
            {
                if (e.Error != null)
                {
                    Logger.Error(e.Error);
                    return;
                }
                XmlDocument xml = new XmlDocument();
                xml.LoadXml(e.Result);
                Version version = new Version(xml.SelectSingleNode(versionPath).InnerText.Trim());
                setupUrl = xml.SelectSingleNode(setupPath).InnerText.Trim();
                OnUpdateAvailable?.Invoke(this, new OnUpdateAvailableHandlerEventArgs { Available = version > current, Version = version, Interactive = interactive });
            };
            client.DownloadStringAsync(new Uri(url));
        }

        public void Download()
        {
            string exe = Path.Combine(Path.GetTempPath(), setupName);
            if (new Uri(setupUrl).Scheme != Uri.UriSchemeHttps)
            {
                // A setup over plain http could be swapped on the way: it is neither downloaded nor run.
                OnUpdateDownloaded?.Invoke(this, new OnUpdateDownloadCompleteHandlerEventArgs { Error = true, Exe = exe });
                return;
            }
            WebClient client = new WebClient();
            client.DownloadFileCompleted += (s, e) =>
            {
                if (e.Error != null)
                    Logger.Error(e.Error);
                OnUpdateDownloaded?.Invoke(this, new OnUpdateDownloadCompleteHandlerEventArgs { Error = e.Error != null, Exe = exe });
            };
            client.DownloadFileAsync(new Uri(setupUrl), exe);
        }
    }
}
