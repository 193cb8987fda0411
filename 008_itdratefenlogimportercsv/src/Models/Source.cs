/*
 * Where input files are read from: Type, written to JSON as the enum name, selects the local
 * folder or FTP driver, and the FTP fields apply only to FTP.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace it.dratefen.logimporter.csv.Models
{
    public class Source
    {
        public string Path { get; set; }
        [JsonConverter(typeof(StringEnumConverter))]
        public ConfigurationSource Type { get; set; }
        public bool SubDirectories { get; set; }

        #region FTP
        public string Server { get; set; }
        public bool UsePassiveMode { get; set; }
        public int Port { get; set; }
        public string Username { get; set; }
        public string Password { get; set; }
        #endregion

        public Source()
        {
            // 21 is the standard FTP control port.
            this.Port = 21;
            this.Server = "example.com";
        }

    }
}
