/*
 * Lists CSV files on an FTP server, copies each into a tmp folder under the configured
 * destination, and deletes it from the server once it is copied. Files walks the source path and
 * one level of subdirectories, parsing each listing line with ElementName and IsFile. Download
 * then fetches the list that Files returns. Both use one client built on first use, and both read
 * config.Status between items, so PAUSE or STOP ends the work early.
 */
using ArxOne.Ftp;
using it.dratefen.logimporter.csv.Models;
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;

namespace it.dratefen.logimporter.csv.Drivers.Input
{
    class FTP
    {
        /// <summary>
        /// Connection builds this on first use and later calls reuse it. Reload swaps only config,
        /// so the client keeps the server, port, credentials and passive setting it was built with.
        /// </summary>
        ArxOne.Ftp.FtpClient client;
        Configuration config;
        public FTP(Configuration config)
        {
            Reload(config);
        }
        public void Reload(Configuration config)
        {
            this.config = config;
        }
        /// <summary>
        /// The path argument is not used; every caller gets the same cached client, which has a
        /// 15-second connect timeout.
        /// </summary>
        FtpClient Connection(string path)
        {
            if (client == null)
            {
                FtpClientParameters par = new FtpClientParameters() { ConnectTimeout = new TimeSpan(0, 0, 0, 15), Passive = config.Source.UsePassiveMode };
                client = new FtpClient(FtpProtocol.Ftp, config.Source.Server, config.Source.Port, new NetworkCredential(config.Source.Username, config.Source.Password), par);
            }
            
            return client;
        }
        public void Delete(List<string> files)
        {
        }
        public List<string> Files(string path, bool recurse)
        {
            List<string> files = new List<string>();
            IEnumerable<string> tokens = ArxOne.Ftp.FtpClientUtility.List(Connection(null), (FtpPath)path);
            foreach (string t in tokens)
            {
                // A listed token may hold several lines, so it is split on CR and LF and empty
                // pieces are dropped.
                char[] separator = "\r\n".ToCharArray();
                string[] tk = t.Split(separator, StringSplitOptions.RemoveEmptyEntries);
                for (int i = 0; i < tk.Length; i++)
                {
                    string element = ElementName(tk[i]);
                    // STOP and PAUSE both return the paths found so far and leave the rest for a
                    // later run.
                    if(config.Status==ConfigurationStatus.STOP)
                    {
                        return files;
                    }
                    else if (config.Status == ConfigurationStatus.PAUSE)
                    {
                        return files;
                    }
                    else
                    {
                        if (element != null)
                        {
                            if (IsFile(element))
                            {
                                Logger.Debug(String.Format("FILE {0}...", element));
                                files.Add(String.Format("{0}/{1}", path, element));
                            }
                            else
                            {
                                if (recurse)
                                {
                                    Logger.Debug(String.Format("SUBDIR {0}...", element));
                                    // Recursion passes false, so only the first level of
                                    // subdirectories is searched; child paths are joined with '/'.
                                    files.AddRange(Files(String.Format("{0}/{1}", path, element), false));
                                }
                            }
                        }
                    }
                }
            }
            
            
            
            return files;
        }
        /// <summary>
        /// Returns the server paths that were copied and deleted, or null when STOP is seen after a
        /// file. An exception ends the loop and returns the paths finished before it.
        /// </summary>
        public List<string> Download(List<string> files)
        {
            int cnt = 0;
            List<string> deleterFiles = new List<string>();
            string tmp_path = Path.Combine(config.Destination, "tmp");
            string tmp_file = null;
            Logger.Info(String.Format("FOUND {0} FILES, DOWNLOADING...", files.Count));
            try
            {
                if (!Directory.Exists(tmp_path))
                    Directory.CreateDirectory(tmp_path);
                foreach(string file in files)
                {
                    FtpClient conn = Connection(null);
                    // ASCII transfer mode lets the FTP layer convert the line endings of these
                    // text files.
                    Stream st = conn.Retr((FtpPath)file, FtpTransferMode.Ascii);
                    string[] fp = file.Split(new char[] { '/' });
                    // Only the last '/' segment names the local copy, so same-named files from
                    // different folders land on one tmp path.
                    string filename = fp[fp.Length - 1];

                    // Create truncates any existing same-named file before writing.
                    tmp_file = Path.Combine(tmp_path, filename);
                    using (st)
                    using (var fileStream = new FileStream(tmp_file, FileMode.Create))
                    {
                        st.CopyTo(fileStream);
                    }
                    tmp_file = null;
                    deleterFiles.Add(file);
                    // The server copy is removed only after the local file has been fully written
                    // and closed.
                    conn.Delete((FtpPath)file, false);
                    cnt++;
                    // After the 101st file the batch ends, so one call moves at most 101 files.
                    // The progress line below therefore fires only when cnt is 100.
                    if (cnt > 100)
                        return deleterFiles;
                    if (cnt % 100 == 0)
                        Logger.Info(String.Format("DOWNLOADED {0}/{1}", cnt, files.Count));
                    // This check comes after the delete, so the file just fetched is already gone
                    // from the server and sits in tmp.
                    if (config.Status == ConfigurationStatus.STOP)
                        return null;
                }
            }
            catch (Exception ex)
            {
                Logger.Error(ex);
                // A download cut short leaves no half file in tmp to be imported; the server keeps it for the next run.
                if (tmp_file != null)
                    File.Delete(tmp_file);
            }
            
            return deleterFiles;
            
        }
        bool IsFile(string ftp_token)
        {
            try
            {
                return ftp_token.EndsWith(".csv");
            }
            catch (Exception ex)
            {
                Logger.Error(ex);
                return false;
            }
        }
        /// <summary>
        /// Splits one listing line on single spaces. A line ending in .csv, or one whose first word
        /// starts with d (a directory entry in Unix-style listings), gives its last word; any other
        /// line gives null. For example, a line starting drwxr-xr-x and ending logs gives logs.
        /// </summary>
        string ElementName(string element)
        {
            string[] words = element.Split(new char[] { ' ' });
            if (element.EndsWith(".csv"))
            {
                return words[words.Length - 1];
            }
            if (words[0].StartsWith("d"))
            {
                return words[words.Length - 1];
            }
            return null;
        }
    }
}
