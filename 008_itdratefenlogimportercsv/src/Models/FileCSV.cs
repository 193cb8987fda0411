/*
 * Wraps one file found in the source and decides from its name whether and how it is imported. The
 * constructor first checks for SD-card names (l plus 7 to 20 digits), which are renamed in place
 * to the standard form and marked invalid. It then checks for msg files, which are skipped.
 * Otherwise it parses the standard <name>_log<14 digits>.csv name into Name and Date. Any
 * exception while classifying marks the file invalid instead of propagating. Processor uses Name
 * as the device for the database and IsValid to decide whether to import now.
 */
using System;
using System.IO;
using System.Text.RegularExpressions;

namespace it.dratefen.logimporter.csv.Models
{
    class FileCSV
    {
        private string filename = null;
        private string name = null;
        private DateTime date = DateTime.Now;
        private bool valid = true;
        private FileInfo fileinfo;

        public string FileName
        {
            get => this.filename;
        }

        public string FileNameOnly
        {
            get => this.fileinfo.Name;
        }

        public string FullPath
        {
            get => this.fileinfo.FullName;
        }

        public string Name { get => this.name; }
        public DateTime Date { get => this.date; }

        public bool IsValid { get {
                // The age in milliseconds is compared with POLL_DELAY, so a file written within
                // the last 5 seconds is skipped on this pass. The check is made anew on each read.
                double age_sec = (DateTime.Now - this.fileinfo.LastWriteTime).TotalMilliseconds;
                return this.valid && (age_sec >= Const.POLL_DELAY);
            }
        }

        public string TypeToString()
        {
            if (IsSDCSV())
            {
                return Const.FORMAT_SD;
            }
            else
            {
                return Const.FORMAT_STANDARD;
            }
        }

        public FileCSV(string filename, string name)
        {
            try
            {
                this.filename = filename;
                this.name = name;
                this.fileinfo = new FileInfo(filename);

                if (IsSDCSV())
                {
                    getFromSDFile();
                }
                else if (IsMsg())
                {
                    this.valid = false;
                    Logger.Debug(string.Format("MSG SKIPPED {0}", this.fileinfo.Name));
                }
                else
                {
                    getFromCsvFile();
                }
            }
            catch (Exception ex)
            {
                this.valid = false;
                Logger.Debug(string.Format("INVALID FILE NAME FORMAT {0}", this.fileinfo.Name));
                Logger.Debug(ex);
            }
        }

        private void getFromSDFile()
        {
            // Every 'l' and the extension are removed, leaving digits counted as minutes after the
            // fixed base date. For example, l0000090.csv gives 90 minutes, which is 01:30:00 on
            // the base day.
            string sequence = fileinfo.Name.ToLower().Replace(Const.SD_CSV_START, "").Replace(Const.SD_CSV_END, "");
            DateTime init = new DateTime(2010, 1, 1);
            DateTime sd_date = init.AddMinutes(Convert.ToInt32(sequence));

            // RINOMINA
            string filename = string.Format("{0}_log{1}{2}", this.name, this.Timestamp(sd_date), Const.CSV_END);
            // File.Move throws if the target name already exists; the constructor catches this and
            // marks the file invalid.
            File.Move(this.filename,
                Path.Combine(fileinfo.DirectoryName, filename));
            // The old name no longer exists, so this object is not imported; the renamed file
            // matches the standard pattern when it is listed again.
            this.valid = false;

            Logger.Info(string.Format("CONVERT FROM SD TO {0}", filename));
        }

        private bool IsMsg()
        {
            Regex regex = new Regex(@"[a-z0-9_]msg[0-9]{14,9999}\.csv", RegexOptions.IgnoreCase);
            return (!string.IsNullOrEmpty(regex.Match(fileinfo.Name).Value));
        }

        private bool getFromCsvFile()
        {
            // PARSING FILENAME
            // CSV File
            Regex regex = new Regex(@"[a-z0-9_]log[0-9]{14,9999}\.csv", RegexOptions.IgnoreCase);
            Match m = regex.Match(fileinfo.Name);
            // The match includes the character before log. Only an underscore there leaves pure
            // digits; any other character, or no match at all, makes the int.Parse calls throw and
            // the file invalid.
            string timestamp = m.Value.Replace("_log", "").Replace(Const.CSV_END, "");
            int year = int.Parse(timestamp.Substring(0, 4));
            int month = int.Parse(timestamp.Substring(4, 2));
            int day = int.Parse(timestamp.Substring(6, 2));
            int hour = int.Parse(timestamp.Substring(8, 2));
            int minute = int.Parse(timestamp.Substring(10, 2));
            // Digits beyond the first 14 are ignored.
            int second = int.Parse(timestamp.Substring(12, 2));

            this.name = fileinfo.Name;
            // Name is the file name with the matched suffix removed, so A_log<14 digits>.csv gives
            // A.
            this.name = this.name.Replace(m.Value, "");

            this.date = new DateTime(year, month, day, hour, minute, second);
            return false;
        }

        private bool IsSDCSV()
        {
            // The name is lower-cased, and the pattern can match anywhere inside it.
            Regex regex = new Regex(@"l[0-9]{7,20}\.csv", RegexOptions.IgnoreCase);
            return (!string.IsNullOrEmpty(regex.Match(fileinfo.Name.ToLower()).Value));
        }

        private string Timestamp(DateTime ts)
        {
            string month = ts.Month.ToString().PadLeft(2, '0');
            string day = ts.Day.ToString().PadLeft(2, '0');
            string hour = ts.Hour.ToString().PadLeft(2, '0');
            string minute = ts.Minute.ToString().PadLeft(2, '0');
            string second = ts.Second.ToString().PadLeft(2, '0');

            // Builds yyyyMMddHHmmss, the 14-digit form that getFromCsvFile parses back.
            return string.Format("{0}{1}{2}{3}{4}{5}", ts.Year, month, day, hour, minute, second);
        }
    }
}
