/*
 * Collects .csv paths from a local source directory and wraps each one as a FileCSV for the
 * configured device. Run acts only while the status is RUN. ReadFiles checks the source type and
 * that the directory exists. GetFiles lists the root and, if asked, one level of subdirectories,
 * checking the status between files.
 */
using it.dratefen.logimporter.csv.Models;
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows;
using System.Threading;

namespace it.dratefen.logimporter.csv.Drivers.Input
{
    class LoacalPath: IInput
    {
        
        Configuration config;
        List<FileCSV> ReadFiles()
        {

            List<FileCSV> ret = new List<FileCSV>();

            if (config.Source.Type == ConfigurationSource.DIRCTORY)
            {
                if (Directory.Exists(config.Source.Path))
                {

                    foreach (string filename in GetFiles(config.Source.Path, config.Source.SubDirectories))
                    {

                        ret.Add(new FileCSV(filename, config.Device));
                        if (config.Status == ConfigurationStatus.STOP)
                            return ret;
                        // PAUSE yields null here while STOP keeps the partial list, so callers see
                        // the two cases differently.
                        if (config.Status == ConfigurationStatus.PAUSE)
                            return null;
                    }
                }
                else
                {
                    throw new Exception(String.Format("Invalid source directory [{0}]", config.Source.Path));
                }
            }
            else
            {
                throw new Exception("Ivalid Source Type");
            }
            return ret;
        }
		List<string> GetFiles(string dir, bool recurse)
        {
            int cnt = 0;
            List<string> ret = new List<string>();
            string[] files = Directory.GetFiles(dir, "*.csv");
            Logger.Debug("READING ROOT...");
            foreach (string file in files)
            {
                ret.Add(file);
                if (config.Status == ConfigurationStatus.STOP)
                    return ret;
                if (config.Status == ConfigurationStatus.PAUSE)
                    return ret;
                // Progress is logged before cnt is bumped, so the lines read ADDED 0/N, then
                // 100/N, 200/N and so on.
                if (cnt % 100 == 0)
                    Logger.Info(String.Format("ADDED {0}/{1}", cnt, files.Length));
                cnt++;
            }
            if (recurse)
            {
                string[] directories = Directory.GetDirectories(dir);
                foreach (string d in directories)
                {
                    Logger.Debug(String.Format("READING {0} ...", d));
                    // Subfolders are read with recurse set to false, so the search stops at one
                    // level; a 5 ms sleep follows each subfolder.
                    List<string> tmp = GetFiles(d, false);
                    Thread.Sleep(5);
                    
                    if (tmp != null)
                        ret.AddRange(tmp);
                    if (config.Status == ConfigurationStatus.STOP)
                        return ret;
                    if (config.Status == ConfigurationStatus.PAUSE)
                        return ret;
                }
            }
            return ret;
        }
        /// <summary>
        /// Returns null unless the status is RUN; Reload must have set config before this is
        /// called.
        /// </summary>
        public List<FileCSV> Run()
        {
            if(config.Status== ConfigurationStatus.RUN)
                return ReadFiles();
            return null;
        }
        public void Reload(Configuration config)
        {
            this.config = config;
        }
    }
}
