using it.dratefen.logimporter.csv;
using it.dratefen.logimporter.csv.Models;
using System.IO;
using System.Threading;
using System.Windows;

namespace it.dratefen.logimporter
{
    public partial class App : Application
    {
        protected override void OnStartup(StartupEventArgs e)
        {
            Launcher.Start(Workspace.DefaultProject());
            base.OnStartup(e);
        }
    }

    /// <summary>
    /// The start without WPF: the project file or a new configuration, the Logger, the Processor looping on its own thread, the updater and its quiet check.
    /// </summary>
    public static class Launcher
    {
        public static Processor Start(string project)
        {
            Configuration config = File.Exists(project) ? Configuration.LoadFromFile(project) : new Configuration();
            Logger.Configure(config.Verbose, config.LogToFile ? Workspace.Documents() : null);
            Processor processor = new Processor(config);
            processor.Start();
            new Thread(processor.Loop) { IsBackground = true }.Start();
            UpdateManager.Init();
            UpdateManager.Check(false);
            return processor;
        }
    }
}
