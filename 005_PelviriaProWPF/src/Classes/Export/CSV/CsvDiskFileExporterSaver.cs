/*
 * Writes CSV text to the destination path with StreamWriter's default UTF-8 encoding, replacing
 * any existing file.
 */
using System.IO;
using Pelviria.Pro.WPF.Classes.Export.CSV.Interfaces;

namespace Pelviria.Pro.WPF.Classes.Export.CSV
{
    public class CsvDiskFileExporterSaver : ICsvFileExporterSaver
    {
        public void Save(string csvFile, string destination)
        {
            var file = new StreamWriter(destination);

            file.Write(csvFile);

            file.Flush();
            file.Close();
        }
    }
}
