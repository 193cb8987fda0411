/*
 * Runs the import cycle. Loop blocks its thread until the shared Configuration.Status becomes
 * STOP. On each pass while RUN, it lists files with the input driver and passes them to Import,
 * which sends each valid file through ImportFile. ImportFile reads the file with LumenWorks
 * CsvReader into one dictionary per record and has the output driver write them under the file's
 * Name as device. On success the source is then backed up or deleted; on failure it is moved to
 * the errors folder. Status is checked for each file, record and field, so Stop and Exit take
 * effect mid-file. StatusChangeEvent sends the same ProcessorStatus object each time.
 */
using it.dratefen.logimporter.csv.Drivers;
using it.dratefen.logimporter.csv.Models;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;

namespace it.dratefen.logimporter.csv
{
    public class Processor
    {
        private Configuration config;
        private IInput input;
        private IOutput output;
        private ProcessorStatus status;
        /// <summary>
        /// Running total of seconds spent importing files, kept across passes; Estimated divides it
        /// by the files reached so far.
        /// </summary>
        private double tsavg = 0;

        private bool idle { get; set; }

        public event EventHandler<ProcessorStatus> StatusChangeEvent;

        public ProcessorStatus Status { get => this.status; }

        public Processor(Configuration config)
        {
            // This must be set before Reload, which reads the previous Status from this.config.
            this.config = config;

            // default works
            this.status = new ProcessorStatus();
            this.status.Idle = true;

            // load
            Reload(config);
        }

        private void UpdateStatus()
        {
            StatusChangeEvent?.Invoke(null, this.status);
        }

        public void Reload(Configuration config)
        {
            // The new configuration inherits the Status of the one it replaces, and is held at
            // PAUSE while the drivers are rebuilt.
            ConfigurationStatus previous = this.config.Status;
            this.config = config;
            this.config.Status = ConfigurationStatus.PAUSE;

            if (config.Source.Type == ConfigurationSource.DIRCTORY)
            {
                this.input = new Drivers.Input.LoacalPath();
            }
            else
            {
                this.input = new Drivers.Input.FTPPath();
            }
            
            this.input.Reload(config);

            // A new output driver has no open database, so the next row written opens or creates
            // one.
            this.output = new Drivers.Output.SqliteDB();
            this.output.Reload(config);

            this.config.Status = previous;
        }

        public void Start()
        {
            // Directory.Exists returns false for a null Destination, so an unset destination also
            // refuses to start. The event fires either way.
            if (!System.IO.Directory.Exists(this.config.Destination))
            {
                Logger.Error("INVALID DESTINATION DIRECTORY CANNOT START");
            }
            else
            {
                this.config.Status = ConfigurationStatus.RUN;
            }
            UpdateStatus();
        }

        public void Stop()
        {
            this.config.Status = ConfigurationStatus.PAUSE;
            UpdateStatus();
        }

        public void Toggle(Configuration config)
        {
            this.config = config;
            // From PAUSE this starts; from RUN or STOP it goes through Stop, which sets PAUSE.
            if (config.Status == ConfigurationStatus.PAUSE)
                Start();
            else
                Stop();
        }

        public void Loop()
        {
            Logger.Info("ENTERING RUNNING STATE");
            // Every pass, paused or not, ends with a PollDelay sleep, so STOP is noticed at the
            // latest after the current pass and one delay.
            while (this.config.Status != ConfigurationStatus.STOP)
            {
                try
                {
                    // Idle is false during a pass and true during the sleep; Exit waits on it.
                    this.status.Idle = false;
                    if (this.config.Status == ConfigurationStatus.RUN)
                    {
                        Logger.Info("RUNNING...");
                        try
                        {
                            List<Models.FileCSV> files = null;
                            Logger.Info(string.Format("LISTING {0}...", this.config.Source.Path));
                            this.status.Message = string.Format("Listing {0}...", this.config.Source.Path);
                            UpdateStatus();
                            try
                            {
                                // A listing failure is reported and leaves files null, so this
                                // pass imports nothing.
                                files = this.input.Run();
                            }
                            catch (Exception ex2)
                            {
                                Logger.Error(ex2);
                                Logger.Info("This configuration generated an error, please check.");
                                this.status.Message = "This configuration generated an error, please check.";
                                UpdateStatus();
                            }

                            // Status is checked again because it may have changed while listing.
                            if (files != null && this.config.Status == ConfigurationStatus.RUN)
                            {
                                Import(files);
                            }
                        }
                        catch (Exception ex)
                        {
                            Logger.Error(ex);
                        }
                    }
                    else
                    {
                        Logger.Debug("PAUSED");
                    }

                    this.status.Idle = true;
                    Logger.Info("IDLE");
                    Thread.Sleep(this.config.PollDelay);
                }
                catch (Exception ex)
                {
                    // Errors outside the inner handlers skip the poll sleep, so the next pass
                    // starts after 5 ms.
                    Thread.Sleep(5);
                    Logger.Error(ex);
                }
            }
            Logger.Info("EXITED.");
            this.status.Idle = true;
        }

        public void Exit(bool waitonexit)
        {
            Logger.Info("EXITING...");
            // With waitonexit the caller spins until Idle is true. Loop sets Idle before each
            // sleep and after leaving, so this can return while Loop is still sleeping.
            this.config.Status = ConfigurationStatus.STOP;
            StatusChangeEvent?.Invoke(null, this.status);
            while (!this.status.Idle && waitonexit) ;
        }

        private string Estimated(int count, int p)
        {
            if (tsavg > 0 && p > 0)
            {
                // Remaining files times average seconds per file. For example, tsavg 20 after p=4
                // of 10 gives 6 × 5 = 30 s, shown as less 1 minute; 90 minutes would show
                // ~01h:30m.
                TimeSpan ts = TimeSpan.FromMilliseconds((count - p) * (tsavg / p) * 1000);
                if (ts.TotalSeconds>60)
                {
                    return string.Format("~{0:D2}h:{1:D2}m", ts.Hours, ts.Minutes, ts.Seconds);
                }
                else
                {
                    return "less 1 minute";
                }
            }
            return "calculating time";
        }

        private void Import(List<Models.FileCSV> files)
        {
            int v = 0;
            int p = 0;
            int err_count = 0;

            this.status.FileCount = files.Count;
            Logger.Info(string.Format("FOUND {0} FILES", files.Count));

            foreach (Models.FileCSV file in files)
            {
                // FILE PROGRESS
                this.status.Progress = p;
                UpdateStatus();
                
                // EXIT EARLY
                if (this.config.Status == ConfigurationStatus.STOP)
                {
                    // Returning here leaves Progress at the last file reached and skips the
                    // summary log.
                    return;
                }
                if (this.config.Status == ConfigurationStatus.PAUSE)
                {
                    return;
                }

                // Files written too recently, or with names that did not parse, count toward p but
                // are not imported.
                if (file.IsValid)
                {
                    v++;
                    this.status.Message = string.Format("Importing {0} ({1} to finish)...", file.FileNameOnly, Estimated(files.Count, p));
                    UpdateStatus();

                    Logger.Info(string.Format("{0} FILE {1}/{2} ...", file.TypeToString(), file.Name, file.Date));
                    DateTime timeStart = DateTime.Now;
                    try
                    {
                        ImportFile(file);
                    }
                    catch (Exception ex)
                    {
                        Thread.Sleep(5);
                        Logger.Error(string.Format("ERROR IMPORTING {0}", file.FileNameOnly));
                        Logger.Error(ex);
                        // The failed source is moved to the errors folder. File.Move throws if
                        // that name is already there; the exception ends this Import and is logged
                        // by Loop.
                        BackupError(file);
                        err_count++;
                    }
                    Thread.Sleep(5);

                    // The measured time includes the 5 ms pause and covers failed imports too.
                    double ts = (DateTime.Now - timeStart).TotalSeconds;
                    tsavg += ts;
                    Logger.Debug(string.Format("FILE CALCULATED in {0}s", ts));
                }
                else
                {
                    Logger.Debug(string.Format("SKIPPING {0}", file.FileName));
                }

                // NEXT
                p++;
            }

            // UPDATE
            this.status.Progress = files.Count;
            UpdateStatus();

            Logger.Info(string.Format("PROCESSED {0} OF {1} ({2} ERRORS)", v, files.Count, err_count));
        }

        private void ImportFile(Models.FileCSV file)
        {
            Logger.Info(string.Format("READING [{0}]...", file.FileNameOnly));
            var reader = new System.IO.StreamReader(file.FullPath);
            var values = new List<Dictionary<string, string>>();
            string[] tf_headers;
            int count = 0;
            try
            {
                // The first line supplies the headers, and every record is read up to that field
                // count.
                var csv = new LumenWorks.Framework.IO.Csv.CsvReader(reader, true, config.Separator);
                int max = csv.FieldCount;
                tf_headers = csv.GetFieldHeaders();
            

                Logger.Info(string.Format("IMPORTING [{0}] {1} FIELDS...", file.FileNameOnly, csv.FieldCount));

                while (csv.ReadNextRecord())
                {
                    // EXIT EARLY
                    if (this.config.Status == ConfigurationStatus.STOP)
                    {
                        // Returning before Write leaves the source untouched, with nothing from
                        // this file written, so it stays for a later pass.
                        return;
                    }
                    if (this.config.Status == ConfigurationStatus.PAUSE)
                    {
                        return;
                    }
                    try
                    {
                        var record = new Dictionary<string, string>();

                        for (int i = 0; i < max; i++)
                        {
                            // EXIT EARLY
                            if (this.config.Status != ConfigurationStatus.RUN)
                            {
                                return;
                            }

                            // Dictionary.Add throws on a repeated header name, which fails the
                            // record and so the whole file.
                            record.Add(tf_headers[i], csv[i]);
                        }

                        // APPEND
                        values.Add(record);
                        count++;
                    }
                    catch (Exception ex)
                    {
                        Thread.Sleep(5);
                        Logger.Error(string.Format("ERROR RECORD {0}", values.Count + 1));
                        Logger.Error(ex);
                        // A failed record fails the whole file: nothing is written and the source goes to the errors folder.
                        throw;
                    }
                }
            }
            finally
            {
                reader.Close();
            }

            // All records are held in memory and written in one call. Only a true result, meaning
            // every row was written while RUN, leads to Backup, so a pause during writing leaves
            // the source in place.
            if (this.output.Write(file.Name, tf_headers.ToList(), values))
            {
                Backup(file);
            }
            Logger.Info(string.Format("IMPORTED {0} OF {1} ROWS", values.Count, count));
        }

        private void Backup(FileCSV file)
        {
            // EARLY EXITS
            if (this.config.Status != ConfigurationStatus.RUN)
            {
                // Backup runs only while RUN, so a stop after Write returned leaves the source
                // where it is.
                return;
            }
            // The source is moved into a dated bkp subfolder only when BackupFile is on and
            // BackupOneFile is off; otherwise it is deleted. When BackupOneFile is on, its rows
            // were already copied by SaveRowToFile into a per-database CSV; with both flags off,
            // no copy is kept.
            if (this.config.BackupFile && this.config.BackupOneFile == false)
            {
                Logger.Info(string.Format("BACKUP SOURCE {0}", file.FileNameOnly));
                string folder = System.IO.Path.Combine(this.config.BackupFolder(), HelperTime.FileTimeStamp(DateTime.Now));
                string destination = System.IO.Path.Combine(folder, file.FileNameOnly);
                if (!System.IO.Directory.Exists(folder))
                {
                    System.IO.Directory.CreateDirectory(folder);
                }

                // A name already present that day gets an epoch suffix, such as
                // data.csv.<seconds>, so no backup is overwritten.
                if (System.IO.File.Exists(destination))
                {
                    // SPOSTA ANCHE IL FILE CON DUPLICATO
                    System.IO.File.Move(file.FullPath, string.Format("{0}.{1}", destination, HelperTime.NowEpoch()));
                }
                else
                {
                    System.IO.File.Move(file.FullPath, destination);
                }
            }
            else
            {
                Logger.Info(string.Format("DELETE SOURCE {0}", file.FileNameOnly));
                System.IO.File.Delete(file.FullPath);
            }
        }

        private void BackupError(FileCSV file)
        {
            // This is skipped unless RUN, leaving the failed file in place for a later pass.
            if (this.config.Status != ConfigurationStatus.RUN)
            {
                return;
            }

            // SPOSTIAMO ANCHE IL FILE CON ERRORE
            Logger.Info(string.Format("MOVING TO ERRORS FOLDER {0}", file.FileNameOnly));
            System.IO.File.Move(file.FullPath, System.IO.Path.Combine(this.config.ErrorsFolder(), file.FileNameOnly));
        }
    }
}
