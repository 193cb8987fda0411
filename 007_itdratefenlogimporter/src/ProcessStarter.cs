using System.Diagnostics;
using System.Windows;

namespace it.dratefen.utility
{
    public static class ProcessStarter
    {
        /// <summary>
        /// Starts file (a setup, a document) and, with exit set, closes this application so the setup can replace it.
        /// </summary>
        public static void Open(string file, bool exit)
        {
            Process.Start(file);
            if (exit)
                Application.Current.Shutdown();
        }
    }
}
