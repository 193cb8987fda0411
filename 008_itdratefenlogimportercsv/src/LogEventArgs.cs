/*
 * Carries one log entry, and MessageToString renders it as its time of day (no date) and level in
 * brackets, followed by the message.
 */
using System;

namespace it.dratefen.logimporter.csv
{


    public class LogEventArgs : EventArgs
    {
        public LogLevel Level { get; set; }
        public DateTime Time { get; set; }
        public string Message { get; set; }

        public string MessageToString()
        {
            return string.Format("[{0} - {1}]: {2}", this.Time.TimeOfDay, this.Level.ToString(), this.Message);
        }
    }
}
