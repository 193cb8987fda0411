/*
 * Time helpers: NowEpoch gives whole UTC seconds since the Unix epoch, used for file suffixes;
 * FileTimeStamp gives yyyyMMdd for daily names.
 */
using System;

namespace it.dratefen.logimporter.csv
{
    class HelperTime
    {
        public static int NowEpoch()
        {
            return (int)(DateTime.UtcNow - new DateTime(1970, 1, 1)).TotalSeconds;
        }

        public static string FileTimeStamp(DateTime date)
        {
            return string.Format("{0}{1}{2}", date.Year, date.Month.ToString().PadLeft(2, '0'), date.Day.ToString().PadLeft(2, '0'));
        }
    }
}
