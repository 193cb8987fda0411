/*
 * Shared constants for file naming, folders, polling and the SQLite statements. The SQL entries
 * are string.Format templates whose numbered placeholders are filled by the output code.
 */
using System;

namespace it.dratefen.logimporter.csv.Models
{
    public class Const
    {
        public const string DEFAULT_PROJECT_NAME = "UNNAMED";
        public const char SEPARATOR = ';';
        /// <summary>
        /// In milliseconds: the default PollDelay, and the minimum age since last write that
        /// FileCSV.IsValid requires.
        /// </summary>
        public const int POLL_DELAY = 5000;
        public const string CSV_FILTER = "*.csv";
        public const string SD_CSV_START = "l";          // proprietario starter
        public const string SD_CSV_END = ".csv";
        public const string CSV_END = ".csv";
        public const string BACKUP_FOLDER = "bkp";
        public const string ERRORS_FOLDER = "err";
        public const string TMP_FOLDER = "tmp";
        public const string DB_EXTENSION = ".sqlite";
        public const string FORMAT_SD = "SD";
        public const string FORMAT_STANDARD = "STANDARD";

        public const int UI_REFRESH_INTERVAL = 5;

        /// <summary>
        /// CRLF, written before each row of the backup CSV.
        /// </summary>
        public const string NL = "\r\n";

        /* SQLITE */
        public const int INDEX_START = 1;       // Proprietario si parte da 1

        public const string INDEX = "INDEX";
        public const string TYPE = "TYPE";
        public const string TIMESTAMP = "TIMESTAMP";
        public const string TIME = "TIME";        // Proprietario
        public const int DEFAULT_SMP = 60;
        public const string EXCLUDE = "[INDEX],[TIME],[TIMESTAMP],[TYPE],[TRIGGER]";

        public const string SCHEMA_ALARMS = "CREATE TABLE [Alarm] ([TimeStamp] DateTime Not NULL, [Channel] String (64) Not NULL, [Event] String (16), CONSTRAINT [chiave] PRIMARY KEY([TimeStamp], [Channel]))";
        public const string SCHEMA_CHANNELS = "CREATE TABLE [Channels] ([Name] STRING (64) NOT NULL, [Description] STRING (255), [IsDigital] BIT, [UdM] STRING (32),[BeginningScale] FLOAT,[EndScale] FLOAT,[SamplingTime] INT)";
        /// <summary>
        /// {0} is inserted directly before CONSTRAINT, so the column definitions it receives must
        /// end with a comma.
        /// </summary>
        public const string SCHEMA_DATA = "CREATE TABLE [DataTable0] ([TimeStamp] DateTime NOT NULL, {0} CONSTRAINT [chiave] PRIMARY KEY ([TimeStamp]))";

        /// <summary>
        /// {0} is the channel name and {1} its sampling time. Every channel starts as not digital,
        /// with a scale from 0 to 10000.
        /// </summary>
        public const string INSERT_CHANNELS = "INSERT INTO [Channels] (Name,Description,isDigital,UdM,BeginningScale,EndScale,SamplingTime) values ('{0}','',0,'',0,10000,{1})";
        /// <summary>
        /// {0} is the column list, {1} the timestamp placed inside quotes, and {2} the matching
        /// values in the same order.
        /// </summary>
        public const string INSERT_ROW = "INSERT INTO [DataTable0] (TimeStamp,{0}) values ('{1}',{2})";

        public const string SELECT_TIMESTAMPS = "SELECT TimeStamp FROM DataTable0";

        public const string UPDATE_CHANNELS_SMP = "UPDATE Channels SET SamplingTime={0}";

        public const string SELECT_CHANNELS = "SELECT * FROM [Channels]";
        /// <summary>
        /// {0} selects the channel in the WHERE clause; {1} to {6} are the new field values, all
        /// written as quoted text.
        /// </summary>
        public const string UPDATE_CHANNELS = "UPDATE Channels SET Description='{1}',IsDigital='{2}',UdM='{3}',BeginningScale='{4}',EndScale='{5}',SamplingTime='{6}' WHERE Name='{0}'";

    }
}
