/*
 * Run state polled by the import loops, and the supported source kinds.
 */
namespace it.dratefen.logimporter.csv.Models
{
    public enum ConfigurationStatus
    {
        PAUSE,
        RUN,
        STOP,
    }
    public enum ConfigurationSource
    {
        DIRCTORY,
        FTP,
    }
}
