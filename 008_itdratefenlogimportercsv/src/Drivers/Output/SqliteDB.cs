/*
 * Writes parsed CSV rows into SQLite database files named <device>_<seq>.sqlite in the destination
 * folder, and can also copy each row into a CSV file. Write walks the rows. WriteRow opens or
 * switches the database through InitDB when the device changes, turns each column into a double
 * with _MIN/_MAX companions, and inserts the row. SaveRowToFile appends the same row to a backup
 * CSV. The open database and its device are kept in fields across Write calls, so consecutive
 * files of the same device keep filling one database. The shared configuration Status is checked
 * on every row, and a pause or stop ends the write with false.
 */
using it.dratefen.logimporter.csv.Models;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;

namespace it.dratefen.logimporter.csv.Drivers.Output
{
    class SqliteDB : IOutput
    {
        /// <summary>
        /// Set only by Reload. Write and every helper read Destination, Status and the backup
        /// settings from it, so Reload must run before the first Write.
        /// </summary>
        private Configuration config;
        /// <summary>
        /// Database currently open for writing. It is replaced by InitDB, which closes the previous
        /// one first, and it is kept across Write calls.
        /// </summary>
        private SqliteDBSchema db = null;
        /// <summary>
        /// Device whose database is open in db. A different device on a later row makes WriteRow
        /// open another file.
        /// </summary>
        private string current = null;

        public void Reload(Configuration config)
        {
            this.config = config;
        }

        /// <summary>
        /// Returns true only when every row was written and the status stayed RUN. An empty list
        /// also returns true, so the caller treats an empty file as imported.
        /// </summary>
        public bool Write(string device, List<string> headers, List<Dictionary<string, string>> values)
        {
            if (values.Count > 0)
            {
                int i = 0;
                string name = null;
                foreach (Dictionary<string, string> row in values)
                {
                    Thread.Sleep(5);
                    name = this.WriteRow(device, headers, row, i);
                    Thread.Sleep(5);

                    // LAVORAZIONI STATICHE
                    this.SaveRowToFile(name, headers, new List<Dictionary<string, string>> { row });

                    // A row left unwritten by a pause or stop keeps the source for the next run.
                    if (name == null || this.config.Status != ConfigurationStatus.RUN)
                    {
                        return false;
                    }

                    // NEXT
                    i++;
                }

                // CALCULATE SMP
                int smp = db.CalculateSMP();
                // db is set here because at least one row went through WriteRow, which opens it
                // before inserting. Only a positive result from the schema is logged.
                if (smp > 0)
                {
                    Logger.Info(string.Format("CALCULATED TIMESTAMP {0}s", smp));
                }

                return true;
            }
            else
            {
                Logger.Debug("WRITTEN 0 ROWS");
                return true;
            }
        }

        #region PRIVATES
        /// <summary>
        /// Example: device PUMP with seq 2 gives Destination/PUMP_2.sqlite.
        /// </summary>
        private string DBName(string device, int seq)
        {
            return Path.Combine(this.config.Destination, string.Format("{0}_{1}{2}", device, seq, Const.DB_EXTENSION));
        }

        // LEGGE L'ULTIMO FILE
        private int getLastSessionDevice(string device)
        {
            // Returns the highest numeric suffix among <device>_<n>.sqlite files, or 0 when there
            // are none. The wildcard also matches longer device names, so each hit is checked: for
            // device A, files A_0, A_3 and A_B_2 give prefixes A, A and A_B, so A_B_2 is skipped
            // and the result is 3.
            int lastSeq = 0;

            string[] files = Directory.GetFiles(this.config.Destination, string.Format("{0}_*{1}", device, Const.DB_EXTENSION));
            if (files.Length > 0)
            {
                for (int i = 0; i < files.Length; i++)
                {
                    string filename = System.IO.Path.GetFileNameWithoutExtension(files[i]);
                    int sep = filename.LastIndexOf('_');
                    int curSeq;
                    // A suffix that is not a whole number, such as A_x, is skipped by TryParse.
                    if (filename.Substring(0, sep) != device || !int.TryParse(filename.Substring(sep + 1), out curSeq))
                    {
                        continue;
                    }
                    if (curSeq > lastSeq)
                    {
                        lastSeq = curSeq;
                    }
                }
            }
            else
            {
                lastSeq = 0;
            }

            return lastSeq;
        }

        // SAVE A BACKUP IF FLAG IS ON
        private void SaveRowToFile(string name, List<string> headers, List<Dictionary<string, string>> values)
        {
            // SAVE TO A FILE
            if (this.config.BackupOneFile)
            {
                if (name != null)
                {
                    // One CSV per database, named after the database name returned by WriteRow
                    // plus .csv, so rows from several source files of one device collect in the
                    // same file.
                    string filename = System.IO.Path.Combine(this.config.BackupFolder(), string.Format("{0}{1}", name, Const.CSV_END));

                    // The header line is written only when the file is created, and later rows are
                    // appended under it.
                    if (!System.IO.File.Exists(filename))
                    {
                        System.IO.File.WriteAllText(filename, string.Join(this.config.Separator.ToString(), headers.ToArray()));
                    }
                    foreach (Dictionary<string, string> row in values)
                    {
                        string strValues = "";
                        foreach (KeyValuePair<string, string> item in row)
                        {
                            // Values are joined with the separator, unquoted, in the order the row
                            // dictionary yields them.
                            strValues = strValues + ((strValues == "" ? "" : this.config.Separator.ToString()) + item.Value);
                        }
                        // The line break goes before each row, so the header stays the first line
                        // and the file does not end with a break.
                        System.IO.File.AppendAllText(filename, Const.NL + strValues);
                    }
                }
            }
        }

        private SqliteDBSchema InitDB(string device, List<string> header, int idx)
        {
            int seq = 0;
            string db = DBName(device, seq);

            Logger.Debug(string.Format("SEARCHING DATABASE INDEX {0} FOR {1}", idx, device));
            // The INDEX of the row that opens the database decides the file: INDEX_START starts a
            // new session in a file that does not exist yet, and any other value continues the
            // newest existing file for the device.
            if (idx == Const.INDEX_START)
            {
                // INSERIMENTO NUOVO
                while (File.Exists(db))
                {
                    db = DBName(device, seq);
                    seq++;
                }
                Logger.Info(string.Format("NEW DATABASE {0} FOR {1}", seq, device));
            }
            else
            {
                // When no file exists yet, getLastSessionDevice returns 0, so <device>_0 is
                // created under the continuation path.
                seq = getLastSessionDevice(device);
                db = DBName(device, seq);
                if (File.Exists(db) == false)
                {
                    // AGGIUNTA A UN FILE INESISTENTE NUOVO
                    Logger.Info(string.Format("NEW DATABASE {0} FOR {1} [WARNING WRONG MISSING SESSION START]", seq, device));
                }
                else
                {
                    // AGGIUNTA A FILE ESISTENTE
                    Logger.Debug(string.Format("FOUND DATABASE {0} FOR {1}", seq, device));
                }
            }

            // The previous database is closed before the new schema object is built; the caller
            // stores the result in db.
            if (this.db != null) this.db.CloseDB();
            return new SqliteDBSchema(this.config, db, header);
        }

        /// <summary>
        /// Returns the name of the database the row went into, or null when a pause or stop was
        /// seen before the insert, in which case nothing is inserted.
        /// </summary>
        private string WriteRow(string device, List<string> headers, Dictionary<string, string> row, int i)
        {
            // ASSEGNA A CANALI UN VALORE DOUBLE DAL CSV STRING
            Dictionary<string, double> values = new Dictionary<string, double>();

            // CONTROLLIAMO L'INCROCIO
            if (row.ContainsKey(Const.INDEX) == false)
            {
                // These key checks are exact and case-sensitive on the raw header names, so the
                // file must spell INDEX and TIME or TIMESTAMP in upper case, while the column loop
                // below compares upper-cased names.
                throw new Exception(string.Format("{0} NOT FOUND ON ROW {1}", Const.INDEX, i));
            }
            if (row.ContainsKey(Const.TIME) == false && row.ContainsKey(Const.TIMESTAMP) == false)
            {
                throw new Exception(string.Format("{0} OR {1} NOT FOUND ON ROW {2}", Const.TIME, Const.TIMESTAMP, i));
            }

            // STARTING DATABASE
            if (this.db == null || this.current == null)
            {
                // The first row seen by this instance opens a database. Convert.ToInt32 throws on
                // an index that is not a whole number, which fails the file.
                this.current = device;
                this.db = InitDB(device, headers, Convert.ToInt32(row[Const.INDEX]));
            }
            else if (device != this.current)
            {
                // Only a device change reopens the database. Rows for the same device stay in the
                // open database whatever their INDEX.
                this.current = device;
                Logger.Info(string.Format("DEVICE CHANGED TO {0}", device));
                this.db = InitDB(device, headers, Convert.ToInt32(row[Const.INDEX]));
            }

            // TIMESTAMP SPECIFIC PARSE
            DateTime ts = DateTime.Now;
            // ts starts as the current time and is replaced by the time column. If both TIME and
            // TIMESTAMP are present, the one later in headers wins.
            foreach (string key in headers)
            {
                string k = key.ToUpper();

                // EXIT EARLY
                if (this.config.Status == ConfigurationStatus.STOP)
                {
                    return null;
                }
                if (this.config.Status == ConfigurationStatus.PAUSE)
                {
                    return null;
                }

                if (k == Const.TIMESTAMP || k == Const.TIME)
                {
                    // Convert.ToDateTime parses with the current culture, and a value it cannot
                    // read throws, failing the whole file.
                    ts = Convert.ToDateTime(row[key]);
                }
                else if (!SqliteDBSchema.IsExcluded(k))
                {
                    // INSERT/UPDATE ROW CHANNEL
                    double value = this.config.ToDouble(row[key]);
                    // Dictionary.Add throws on a repeated key, so two headers that are equal after
                    // upper-casing make the row fail.
                    values.Add(k, value);

                    // CREATE MAX/MIN
                    string[] arrMaxMin = "_MIN,_MAX".Split(',');
                    foreach (string maxmin in arrMaxMin)
                    {
                        string maxminkey = string.Format("{0}{1}", k, maxmin);
                        // A min or max column of the file gets none of its own, as in the schema.
                        if (!k.EndsWith("_MIN") && !k.EndsWith("_MAX") && !headers.Any(h => h.ToUpper() == maxminkey))
                        {
                            // Example: headers TEMP and TEMP_MAX give TEMP, TEMP_MIN as a copy of
                            // TEMP, and TEMP_MAX from the file's own column.
                            values.Add(maxminkey, value);
                        }
                    }
                }
            }
            // All columns of the row are inserted together under one timestamp.
            this.db.Insert(ts, values);
            return this.db.Name;
        }
        #endregion

    }
}
