/*
 * Severity levels for log messages: informational, debugging and error.
 */
using System.Windows;

namespace it.dratefen.logimporter.csv
{
    public enum LogLevel
    {
        Info,
        Debug,
        Error
    }
}
