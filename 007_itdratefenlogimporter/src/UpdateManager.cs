/*
 * Builds an updater that reads a version feed from the UpdateURL app setting, or a built-in
 * address when that setting is absent, and then reacts to its events. When an update is available
 * it asks the user before downloading it, and once the download finishes it launches the installer
 * or shows an error. Init must run before Check, because Check uses the static updater that Init
 * creates.
 */
using it.dratefen.logimporter.csv;
using it.dratefen.updater;
using it.dratefen.utility;
using System;
using System.Configuration;
using System.Reflection;

namespace it.dratefen.logimporter
{
    public static class UpdateManager
    {
        static Updater updater;

        public static void Init()
        {
            updater = new Updater(ConfigurationManager.AppSettings["UpdateURL"] ?? "https://updates.example/Software/LOG-IMPORTER/li_ver.xml", "/li/version", "/li/url", "li_setup.exe");
            updater.OnUpdateAvailable += OnUpdateAvailableHandler;
            updater.OnUpdateDownloaded += OnUpdateDownloaded;
        }

        static void OnUpdateAvailableHandler(object sender, OnUpdateAvailableHandlerEventArgs e)
        {
            if (e.Available)
            {
                Logger.Info(String.Format("NEW UPDATE AVAILABLE {0}", e.Version));
                if (HelperDialog.YesNoDialog(string.Format("A new update {0} is available, install?", e.Version.ToString())))
                    updater.Download();
            }
            else
            {
                Logger.Info(String.Format("NO UPDATE AVAILABLE"));
                // Silent checks only write to the log; the user sees a dialog only when the event
                // marks the check as interactive.
                if (e.Interactive)
                    HelperDialog.InfoDialog("No updates available.");
            }
        }

        static void OnUpdateDownloaded(object sender, OnUpdateDownloadCompleteHandlerEventArgs e)
        {
            if (e.Error)
                HelperDialog.ErrorDialog("UPDATER ERROR!");
            else
                ProcessStarter.Open(e.Exe, true);
        }

        public static void Check(bool ui)
        {
            // Passes the executing assembly's version, with the ui flag handed on unchanged.
            updater.Check(ui, Assembly.GetExecutingAssembly().GetName().Version);
        }
    }
}
