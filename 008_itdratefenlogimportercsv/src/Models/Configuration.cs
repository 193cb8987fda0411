using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace it.dratefen.logimporter.csv.Models
{
    public class Configuration
    {
        public string Name { get; set; }
        public string Device { get; set; }
        public char Separator { get; set; }
        public Source Source { get; set; }
        public string Destination { get; set; }
        public int PollDelay { get; set; }
        public Dictionary<string, double> StringConverters { get; set; }
        public bool LogToFile { get; set; }
        public bool Verbose { get; set; }
        public bool BackupFile { get; set; }
        public bool BackupOneFile { get; set; }
        [JsonIgnore]
        public ConfigurationStatus Status { get; set; }

        public Configuration()
        {
            // DEFAULTS 
            this.Name = Const.DEFAULT_PROJECT_NAME;
            this.Status = ConfigurationStatus.PAUSE;
            this.Source = new Source();
            this.Destination = null;
            this.Device = "UNKNOWN";
            this.PollDelay = Const.POLL_DELAY;
            this.Separator = Const.SEPARATOR;
            this.LogToFile = true;
            this.BackupFile = true;
            this.StringConverters = new Dictionary<string, double>
            {
                { "PIN?!", -130 },
                { "PUK?!", -130 },
                { "DENY!!", -130 },
                { "UNKNOW", -130 },
                { "ERR!!", 0 },
                { "EXC01", 0 },
                { "EXC02", 0 },
                { "EXC03", 0 },
                { "FAIL", 0 },
                { "NOANSW", 0 },
                { "UNDEF", 0 }
            };
        }

        public void Pause()
        {
            this.Status = ConfigurationStatus.PAUSE;
        }

        public void Run()
        {
            this.Status = ConfigurationStatus.RUN;
        }

        public void SaveToFile(string filename)
        {
            string serializedJson = JsonConvert.SerializeObject(this, new JsonSerializerSettings
            {
                Formatting = Formatting.Indented
            });
            System.IO.File.WriteAllText(filename, serializedJson);
        }

        public static Configuration LoadFromFile(string filename)
        {
            string json = System.IO.File.ReadAllText(filename);
            return JsonConvert.DeserializeObject<Configuration>(json);
        }

        public string BackupFolder()
        {
            // Destination must be set, because Path.Combine throws on null.
            string folder = System.IO.Path.Combine(this.Destination, Const.BACKUP_FOLDER);
            if (!System.IO.Directory.Exists(folder))
            {
                System.IO.Directory.CreateDirectory(folder);
            }
            return folder;
        }

        public string ErrorsFolder()
        {
            string folder = System.IO.Path.Combine(this.Destination, Const.ERRORS_FOLDER);
            if (!System.IO.Directory.Exists(folder))
            {
                System.IO.Directory.CreateDirectory(folder);
            }
            return folder;
        }

        public double ToDouble(string value)
        {
            // The lookup is exact and case-sensitive and runs before any numeric parse: 'ERR!!'
            // gives 0 and 'PIN?!' gives -130.
            if (this.StringConverters.ContainsKey(value))
            {
                return this.StringConverters[value];
            }
            try
            {
                // Parsing uses the current culture, so the decimal separator expected in the CSV
                // follows the machine's settings.
                return Convert.ToDouble(value);
            }
            catch (Exception ex)
            {
                // Text that cannot be parsed is logged and stored as 0, which cannot be told apart
                // from a real zero.
                Logger.Error(ex);
                return 0;
            }
        }
    }
}
