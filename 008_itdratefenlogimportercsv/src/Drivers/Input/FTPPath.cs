/*
 * Runs the FTP helper as an import input: it lists the remote CSVs, downloads them into
 * destination/tmp, then wraps each .csv found there as a FileCSV for the configured device. Reload
 * must run before Run, because Reload builds the helper and sets config.
 */
using System.Collections.Generic;
using it.dratefen.logimporter.csv.Models;
using System.IO;
using System;

namespace it.dratefen.logimporter.csv.Drivers.Input
{
    class FTPPath : IInput
    {
        Configuration config;
        FTP ftp;

        public  void Reload(Configuration config)
        {
            if (ftp == null)
                ftp = new FTP(config);
            this.config = config;
            ftp.Reload(config);
            
        }
        public List<FileCSV> Run()
        {
            
            List<FileCSV> ret = new List<FileCSV>();

            List<string> files = ftp.Files(config.Source.Path, config.Source.SubDirectories);
            string tmp_path = Path.Combine(config.Destination, "tmp");

            // A null result means STOP was seen during the download, and an empty list is
            // returned.
            List<string> deleter = ftp.Download(files);
            if (deleter == null)
                return ret;
            Logger.Debug(String.Format("DOWNLOADED TO {0}/{1}...", tmp_path, "*.csv"));
            // This scan also picks up .csv files left in tmp by earlier runs, not only the files
            // from this batch.
            foreach (string filename in Directory.GetFiles(tmp_path, "*.csv"))
            {
                ret.Add(new FileCSV(filename, config.Device));
                if (config.Status == ConfigurationStatus.STOP)
                    return ret;
                if (config.Status == ConfigurationStatus.PAUSE)
                    return ret;

            }
            return ret;
        }

    }
}
