/*
 * Contracts for import drivers: an input returns the CSV files to import, and an output writes a
 * device's rows; both take reloaded configuration.
 */
using it.dratefen.logimporter.csv.Models;
using System.Collections.Generic;

namespace it.dratefen.logimporter.csv.Drivers
{
    interface IInput
    {
        List<FileCSV> Run();
        void Reload(Configuration config);


    }
    interface IOutput
    {
        bool Write(string device, List<string> headers, List<Dictionary<string, string>> values);
        void Reload(Configuration config);


    }
}
