/*
 * Progress snapshot: files handled of FileCount, Idle between passes, and a message for display.
 */
using System;

namespace it.dratefen.logimporter.csv
{
    public class ProcessorStatus : EventArgs
    {
        public int FileCount { get; set; }
        public int Progress { get; set; }
        public bool Idle { get; set; }
        public string Message { get; set; }
    }
}
