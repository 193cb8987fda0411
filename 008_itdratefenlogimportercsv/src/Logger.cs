/*
 * Static logger that raises LogEvent for every message and, once Configure has set a folder,
 * appends it to a daily file named yyyyMMdd.log there. Debug messages, and stack traces for
 * errors, appear only when verbose is set. Each write is tried up to three times with 100 ms
 * pauses, to get past a briefly locked file, and a message that still fails is dropped without
 * error. A file over 10 MB is renamed with an epoch suffix before the next append, so a new file
 * starts under the same name.
 */
using System;
using System.CodeDom;
using System.IO;
using System.Threading;

namespace it.dratefen.logimporter.csv
{
    public static class Logger
    {
        public static event EventHandler<LogEventArgs> LogEvent;
        private static bool verbose;
        private static string tofile;
        private static readonly long MAX_LOG_SIZE = 10 * 1024 * 1024;

        public static void Configure(bool verbose, string tofile)
        {
            Logger.verbose = verbose;
            Logger.tofile = tofile;
        }

        private static void Append(LogLevel level, string message)
        {
            // EVENT
            LogEventArgs e = new LogEventArgs();
            e.Level = level;
            e.Time = DateTime.Now;
            e.Message = message;
            // Handlers run synchronously on the logging thread and receive a null sender.
            if (Logger.LogEvent != null) LogEvent?.Invoke(null, e);

            // TO FILE
            if (Logger.tofile != null)
            {
                // The date is taken for each message, so logging moves to a new file when the day
                // changes.
                string filename = Path.Combine(Logger.tofile, string.Format("{0}.log", HelperTime.FileTimeStamp(DateTime.Now)));
                for (int i = 0; i < 3; i++)
                {
                    try
                    {
                        RotateLog(filename);
                        File.AppendAllText(filename, string.Format("{0}\r\n", e.MessageToString()));
                        break;
                    }
                    catch
                    {
                        // TEMPORARY FILE LOCK?
                        Thread.Sleep(100);
                    }
                }
            }
        }

        private static void RotateLog(string filename)
        {
            if (File.Exists(filename))
            {
                FileInfo file = new FileInfo(filename);
                if (file.Length > MAX_LOG_SIZE)
                {
                    file.MoveTo(Path.Combine(file.DirectoryName, string.Format("{0}.{1}", file.Name, HelperTime.NowEpoch())));
                }
            }
        }

        public static void Info(string message)
        {
            Append(LogLevel.Info, message);
        }

        public static void Error(string message)
        {
            Append(LogLevel.Error, message);
        }

        public static void Error(Exception ex)
        {
            Append(LogLevel.Error, ex.Message);
            if (Logger.verbose) Append(LogLevel.Debug, ex.StackTrace);
        }

        public static void Debug(string message)
        {
            if (Logger.verbose)
            {
                Append(LogLevel.Debug, message);
            }
        }

        public static void Debug(Exception ex)
        {
            if (Logger.verbose)
            {
                // This debug overload logs the message at Error level, but only when verbose is
                // set.
                Append(LogLevel.Error, ex.Message);
                Append(LogLevel.Debug, ex.StackTrace);
            }
        }
    }
}
