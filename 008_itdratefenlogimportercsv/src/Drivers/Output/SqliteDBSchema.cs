/*
 * Builds and fills one SQLite log file: an Alarm table, a Channels table with a row per measured
 * column, and DataTable0, which holds one row of FLOAT values per timestamp. The constructor opens
 * the file, or creates its schema from the CSV headers if the file is absent. Insert writes rows,
 * and CalculateSMP derives the sampling interval from stored rows. The static DBChannels and
 * SaveDBChannels read and update channel settings through ChannelConfig, which also converts to
 * and from grid rows. The shared connection field is set to null when closed, and that null makes
 * Insert rebuild it.
 */
using it.dratefen.logimporter.csv.Models;
using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Text;
using System.Windows.Forms;

namespace it.dratefen.logimporter.csv.Drivers.Output
{
    public class SqliteDBSchema
    {
        string filename;
        SQLiteConnection db = null;
        List<string> headers;
        Configuration config;
        /// <summary>
        /// Returns the file name without its extension; Replace drops every occurrence of the
        /// extension text, so a.db gives a.
        /// </summary>
        public string Name
        {
            get
            {
                FileInfo fi = new FileInfo(filename);
                return fi.Name.Replace(fi.Extension, "");
            }
        }
        public SqliteDBSchema(Configuration config, string filename, List<string> headers)
        {
            this.config = config;
            this.filename = filename;
            this.headers = headers;
            Create();
        }
        /// <summary>
        /// Matches by substring in a bracketed, upper-cased list: time becomes [TIME] and matches,
        /// while TIMES becomes [TIMES] and does not.
        /// </summary>
        public static bool IsExcluded(string field)
        {
            string words = "[INDEX],[TIME],[TIMESTAMP],[TYPE],[TRIGGER]";
            return words.Contains(String.Format("[{0}]", field.ToUpper()));
        }
        /// <summary>
        /// Wraps a name in double quotes and doubles any quote inside it, so a"b becomes "a""b".
        /// </summary>
        static string QuoteName(string name)
        {
            return String.Format("\"{0}\"", name.Replace("\"", "\"\""));
        }
        /// <summary>
        /// Once db is null, a further call does nothing. Insert tests for that null to rebuild the
        /// connection.
        /// </summary>
        public void CloseDB()
        {
            if(db!=null)
            {
                if(db.State      != System.Data.ConnectionState.Closed)
                    db.Close();
                db = null;
            }
        }
        void CreateNew()
        {
            CloseDB();
            // CreateFile leaves an empty file at filename before the tables are made.
            SQLiteConnection.CreateFile(filename);
            db = new SQLiteConnection(String.Format("Data Source={0}", filename));
            db.Open();
            ExecNonQuery("CREATE TABLE [Alarm] ([TimeStamp] DateTime Not NULL, [Channel] String (64) Not NULL, [Event] String (16), " +
                         "CONSTRAINT [chiave] PRIMARY KEY([TimeStamp], [Channel]))");
            ExecNonQuery("CREATE TABLE [Channels] ([Name] STRING (64) NOT NULL, [Description] STRING (255), [IsDigital] BIT, [UdM] STRING (32),[BeginningScale] FLOAT,[EndScale] FLOAT,[SamplingTime] INT)");

            Logger.Debug(String.Format("NEW DB WITH FIELDS: {0}", String.Join(", ", headers.ToArray())));
            string fields = "";
            List<string> channels = new List<string>();
            // Leaving early when the status is not RUN removes the partly built file, so Create
            // builds it anew next time.
            foreach (string header in headers)
            {
                if(config.Status!= ConfigurationStatus.RUN)
                {
                    CloseDB();
                    File.Delete(filename);
                    return;
                }
                // Each kept header gets a Channels row with scale 0 to 10000 and the default
                // sampling time, plus a FLOAT column. Its bracketed upper-case name goes into
                // channels for the Min/Max check below.
                if (!IsExcluded(header))
                {
                    string ins = String.Format("INSERT INTO [Channels] (Name,Description,isDigital,UdM,BeginningScale,EndScale,SamplingTime) values (@name,'',0,'',0,10000,{0})", Const.DEFAULT_SMP);

                    fields += String.Format("{0} FLOAT,", QuoteName(header));
                    channels.Add(String.Format("[{0}]", header.ToUpper()));
                    ExecNonQuery(ins, new SQLiteParameter("@name", header));
                }
            }
            // Adds Name_Min and Name_Max for each header not already ending in _MIN or _MAX,
            // skipping names already present; this loop does not consult IsExcluded. For the
            // headers Time, T1 and T1_MIN, the first loop makes T1 and T1_MIN, and this one adds
            // Time_Min, Time_Max and T1_Max.
            foreach (string header in headers)
            {
                if (!header.ToUpper().EndsWith("_MIN") && !header.ToUpper().EndsWith("_MAX"))
                {
                    string MIN = String.Format("[{0}_MIN]", header).ToUpper();
                    string MAX = String.Format("[{0}_MAX]", header).ToUpper();
                    string insMIN = String.Format("INSERT INTO [Channels] (Name,Description,isDigital,UdM,BeginningScale,EndScale,SamplingTime) values (@name,'',0,'',0,10000,{0})", Const.DEFAULT_SMP);
                    string insMAX = String.Format("INSERT INTO [Channels] (Name,Description,isDigital,UdM,BeginningScale,EndScale,SamplingTime) values (@name,'',0,'',0,10000,{0})", Const.DEFAULT_SMP);
                    if (!channels.Contains(MIN))
                    {
                        ExecNonQuery(insMIN, new SQLiteParameter("@name", String.Format("{0}_Min", header)));
                        fields += String.Format("{0} FLOAT,", QuoteName(String.Format("{0}_Min", header)));
                        channels.Add(MIN);
                    }
                    if (!channels.Contains(MAX))
                    {
                        ExecNonQuery(insMAX, new SQLiteParameter("@name", String.Format("{0}_Max", header)));
                        fields += String.Format("{0} FLOAT,", QuoteName(String.Format("{0}_Max", header)));
                        channels.Add(MAX);
                    }
                }

            }
            // fields ends with a comma, which the format needs before CONSTRAINT. TimeStamp is the
            // only key, so a second row stamped with the same second hits a constraint error.
            string sqlTextUpdate = String.Format("CREATE TABLE [DataTable0] ([TimeStamp] DateTime NOT NULL, {0} " +
                                "CONSTRAINT [chiave] PRIMARY KEY ([TimeStamp]))", fields);
            ExecNonQuery(sqlTextUpdate);
        }
        void Create()
        {
            // An existing file is opened as it is, with no check that its tables match the
            // headers.
            if (!File.Exists(filename))
            {
                CreateNew();
                return;
            }
            CloseDB();
            Logger.Debug(String.Format("OPENING DB {0}", filename));
            db = new SQLiteConnection(String.Format("Data Source={0}", filename));
            db.Open();
        }
        /// <summary>
        /// Constraint violations, such as a repeated TimeStamp, are logged and skipped; every other
        /// SQLite error is logged and rethrown to the caller.
        /// </summary>
        void ExecNonQuery(string sql, params SQLiteParameter[] parameters)
        {
            try
            {
                SQLiteCommand cmd = new SQLiteCommand(sql, db);
                cmd.Parameters.AddRange(parameters);
                cmd.ExecuteNonQuery();
            }
            catch (SQLiteException sqe)
            {
                if (sqe.ResultCode == SQLiteErrorCode.Constraint)
                {
                    Logger.Info("DUPLICATE TIMESTAMP SKIP");
                }
                else
                {
                    Logger.Error(String.Format("DB ERROR: {0}", sqe.ErrorCode));
                    throw sqe;
                }
                    
            }
            
        }
        public void Insert(DateTime ts, Dictionary<string, double> fields)
        {
            // A file that a status change left unbuilt is built now.
            if (db == null)
            {
                Create();
            }
            string columns = "";
            string values = "";
            // Formats the time as zero-padded year-month-day hour:minute:second and drops
            // milliseconds, so two samples within one second share a key.
            string dt = String.Format("{0:D4}-{1:D2}-{2:D2} {3:D2}:{4:D2}:{5:D2}", ts.Year, ts.Month, ts.Day, ts.Hour, ts.Minute, ts.Second);
            foreach(string s in fields.Keys)
            {
                
                // A status change partway through the loop leaves the whole row unwritten.
                if(config.Status!= ConfigurationStatus.RUN)
                    return;
                if (!IsExcluded(s))
                {
                    columns += (columns == "" ? "" : "," )+ QuoteName(s);
                    // double.ToString follows the current culture, so a comma is turned into a dot
                    // to give SQL a valid literal: 3,5 is written as 3.5.
                    values += (values == "" ? "" : ",") + fields[s].ToString().Replace(",", ".");
                }
            }
            // Every kept key must match a DataTable0 column. An unknown column is not a constraint
            // error, so it is rethrown.
            string sqlInsert = String.Format("INSERT INTO [DataTable0] (TimeStamp,{0}) values ('{1}',{2})", columns, dt, values);
            ExecNonQuery(sqlInsert);
        }
        public int CalculateSMP()
        {
            // With no ORDER BY, the first two rows the query yields are used. Rows at 10:00:00 and
            // 10:00:05 give 5, which then overwrites SamplingTime on every Channels row; fewer
            // than two rows give 0.
            string sqlTextSelect = String.Format("SELECT TimeStamp FROM DataTable0");
            SQLiteCommand cmdSelect = new SQLiteCommand(sqlTextSelect, db);
            SQLiteDataReader reader;
            reader = cmdSelect.ExecuteReader();
            int samplingTime = Const.DEFAULT_SMP;
            // An empty DataTable0 returns 0 before any row is read.
            if (!reader.Read())
            {
                reader.Close();
                Logger.Debug("NEED 2 ROWS TO CALCULATE SMP");
                return 0;
            }
            DateTime ts1 = (DateTime)reader[0];
            if (reader.Read())
            {
                DateTime ts2 = (DateTime)reader[0];
                reader.Close();
                // Convert.ToInt32 rounds to the nearest integer, with ties going to even, so 2.5
                // seconds gives 2.
                samplingTime = Convert.ToInt32(Math.Abs((ts2 - ts1).TotalSeconds));
                ExecNonQuery(String.Format("UPDATE Channels SET SamplingTime={0}", samplingTime));
                return samplingTime;
            }
            Logger.Debug("NEED 2 ROWS TO CALCULATE SMP");
            return 0;
        }
        /// <summary>
        /// Opens its own connection to the named file, separate from any instance, and maps every
        /// Channels row by column position.
        /// </summary>
        public static List<ChannelConfig> DBChannels(string filename)
        {
            List<ChannelConfig> channels = new List<ChannelConfig>();
            SQLiteConnection db = new SQLiteConnection(String.Format("Data Source={0}", filename));
            db.Open();
            SQLiteDataReader reader;
            SQLiteCommand cmd = new SQLiteCommand("SELECT * FROM [Channels]", db);
            reader = cmd.ExecuteReader();
            while (reader.Read())
            {
                channels.Add(new ChannelConfig(reader));
            }
            reader.Close();
            db.Close();
            return channels;
        }
        /// <summary>
        /// Updates rows by Name. Null text fields are stored as empty strings, and a config whose
        /// name matches no row changes nothing.
        /// </summary>
        public static void SaveDBChannels(string filename, List<ChannelConfig> channels)
        {
            SQLiteConnection db = new SQLiteConnection(String.Format("Data Source={0}", filename));
            db.Open();
            foreach(ChannelConfig ss in channels)
            {
                SQLiteCommand cmd = new SQLiteCommand("UPDATE Channels SET Description=@description,IsDigital=@isDigital,UdM=@udm,BeginningScale=@beginningScale,EndScale=@endScale,SamplingTime=@samplingTime WHERE Name=@name", db);
                cmd.Parameters.AddWithValue("@name", ss.Name ?? "");
                cmd.Parameters.AddWithValue("@description", ss.Description ?? "");
                cmd.Parameters.AddWithValue("@isDigital", ss.isDigitalToString());
                cmd.Parameters.AddWithValue("@udm", ss.UdM ?? "");
                cmd.Parameters.AddWithValue("@beginningScale", ss.BeginningScale);
                cmd.Parameters.AddWithValue("@endScale", ss.EndScale);
                cmd.Parameters.AddWithValue("@samplingTime", ss.SamplingTime);
                cmd.ExecuteNonQuery();
            }
            db.Close();
        }
    }
    /// <summary>
    /// Holds one Channels row, read by column index in the order CreateNew defines: Name,
    /// Description, IsDigital, UdM, BeginningScale, EndScale, SamplingTime.
    /// </summary>
    public class ChannelConfig
    {
        public string Name { get;}
        public string Description { get; }
        public bool IsDigital { get; }
        public string UdM { get; }
        public float BeginningScale { get; }
        public float EndScale { get; }
        public int SamplingTime { get; }

        public ChannelConfig(SQLiteDataReader rd)
        {
            Name = rd.GetString(0);
            Description = rd.GetString(1);
            IsDigital = rd.GetBoolean(2);
            UdM = rd.GetString(3);
            BeginningScale = rd.GetFloat(4);
            EndScale = rd.GetFloat(5);
            SamplingTime = rd.GetInt32(6);

        }
        /// <summary>
        /// Reads grid cells as strings in the same order ToArray writes them. Numbers are parsed
        /// with the current culture, and only "1" marks a channel as digital.
        /// </summary>
        public ChannelConfig(DataGridViewRow oo)
        {
            Name = (string)oo.Cells[0].Value;
            Description = (string)oo.Cells[1].Value;
            IsDigital = (string)oo.Cells[2].Value == "1";
            UdM = (string)oo.Cells[3].Value;
            BeginningScale = float.Parse((string)oo.Cells[4].Value);
            EndScale = float.Parse((string)oo.Cells[5].Value);
            SamplingTime = Int32.Parse((string)oo.Cells[6].Value);

        }
        /// <summary>
        /// Produces cell values for the grid, with IsDigital as 1 or 0 and numbers as
        /// current-culture text, so the grid constructor can read them back.
        /// </summary>
        public Object[] ToArray()
        {
            return new Object[] { Name, Description, IsDigital?"1":"0", UdM, BeginningScale.ToString(), EndScale.ToString(), SamplingTime.ToString() };
        }
        public string isDigitalToString()
        {
            if (IsDigital)
            {
                return "1";
            }
            return "0";
        }
        
    }
}
