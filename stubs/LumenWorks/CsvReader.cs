// Stands in for the LumenWorks CSV reader (LumenWorks.Framework.IO.Csv.CsvReader), which is not served:
// the members the log importer calls, parsing with the framework's TextFieldParser.
using Microsoft.VisualBasic.FileIO;
using System.IO;

namespace LumenWorks.Framework.IO.Csv
{
    public class CsvReader
    {
        readonly TextFieldParser parser;
        readonly string[] headers;
        string[] fields;

        public CsvReader(TextReader reader, bool hasHeaders, char delimiter)
        {
            parser = new TextFieldParser(reader) { Delimiters = new[] { delimiter.ToString() } };
            if (hasHeaders)
                headers = parser.ReadFields();
        }

        public int FieldCount => headers.Length;

        public string[] GetFieldHeaders() => headers;

        public bool ReadNextRecord() => (fields = parser.ReadFields()) != null;

        public string this[int field] => fields[field];
    }
}
