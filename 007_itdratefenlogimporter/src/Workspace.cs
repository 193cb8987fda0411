/*
 * Resolves per-user paths under the Documents folder, creating the program's subfolder when it is
 * missing, and formats the executing assembly's version.
 */
using System;
using System.IO;
using System.Reflection;

namespace it.dratefen.logimporter
{
    class Workspace
    {
        private const string DOCUMENTS = @"Dratefen\Log Importer";
        private const string DEFAULT_PROJECT = @"default.json";
        // relative workspace is the current user Documents folder
        public static String Documents()
        {
            String documents = Path.Combine(Environment.GetFolderPath(System.Environment.SpecialFolder.MyDocuments), DOCUMENTS);
            // Creating the folder on demand means callers of Documents, including DefaultProject,
            // always get a folder that exists.
            if (!Directory.Exists(documents))
                Directory.CreateDirectory(documents);
            return documents;
        }

        // default project path is the workspace folder and the project "default.json"
        public static String DefaultProject()
        {
            return Path.Combine(Documents(), DEFAULT_PROJECT);
        }

        public static String Version
        {
            get
            {
                var version = Assembly.GetExecutingAssembly().GetName().Version;
                // Writes all four parts, so Major 1, Minor 2, Build 0 and Revision 5 give 1.2.0.5.
                return String.Format("{0}.{1}.{2}.{3}", version.Major, version.Minor, version.Build, version.Revision);
            }
        }
    }
}
