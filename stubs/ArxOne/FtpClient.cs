// Stands in for the ArxOne FTP client (ArxOne.Ftp), which is not served:
// the members the log importer calls, each one request of the framework's FtpWebRequest.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;

namespace ArxOne.Ftp
{
    public enum FtpProtocol { Ftp }

    public enum FtpTransferMode { Ascii, Binary }

    public class FtpClientParameters
    {
        public TimeSpan ConnectTimeout { get; set; }
        public bool Passive { get; set; }
    }

    public class FtpPath
    {
        readonly string path;
        FtpPath(string path) { this.path = path; }
        public static explicit operator FtpPath(string path) => new FtpPath(path);
        public override string ToString() => path;
    }

    public class FtpClient
    {
        readonly Uri server;
        readonly NetworkCredential credential;
        readonly FtpClientParameters parameters;

        /// <summary>
        /// The protocol argument is ignored in this stub and every request goes over plain ftp,
        /// unlike the ArxOne client, whose FtpProtocol also offers TLS variants that it honours.
        /// </summary>
        public FtpClient(FtpProtocol protocol, string host, int port, NetworkCredential credential, FtpClientParameters parameters)
        {
            server = new UriBuilder(Uri.UriSchemeFtp, host, port).Uri;
            this.credential = credential;
            this.parameters = parameters;
        }

        internal FtpWebResponse Send(FtpPath path, string method, bool binary = true)
        {
            FtpWebRequest request = (FtpWebRequest)WebRequest.Create(new Uri(server, path.ToString()));
            request.Method = method;
            request.Credentials = credential;
            request.UsePassive = parameters.Passive;
            request.UseBinary = binary;
            request.Timeout = (int)parameters.ConnectTimeout.TotalMilliseconds;
            return (FtpWebResponse)request.GetResponse();
        }

        /// <summary>The whole file, read before the transfer closes.</summary>
        public Stream Retr(FtpPath path, FtpTransferMode mode)
        {
            using (FtpWebResponse response = Send(path, WebRequestMethods.Ftp.DownloadFile, mode == FtpTransferMode.Binary))
            {
                MemoryStream file = new MemoryStream();
                response.GetResponseStream().CopyTo(file);
                file.Position = 0;
                return file;
            }
        }

        public void Delete(FtpPath path, bool directory)
        {
            Send(path, directory ? WebRequestMethods.Ftp.RemoveDirectory : WebRequestMethods.Ftp.DeleteFile).Close();
        }
    }

    public static class FtpClientUtility
    {
        /// <summary>The lines of the server's LIST reply for path.</summary>
        public static IEnumerable<string> List(FtpClient client, FtpPath path)
        {
            using (FtpWebResponse response = client.Send(path, WebRequestMethods.Ftp.ListDirectoryDetails))
            using (StreamReader reader = new StreamReader(response.GetResponseStream()))
                return reader.ReadToEnd().Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
        }
    }
}
