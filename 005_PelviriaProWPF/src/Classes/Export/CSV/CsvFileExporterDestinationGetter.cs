/*
 * Asks the user for a CSV save location with a save dialog and returns the chosen path.
 */
using Pelviria.Pro.WPF.Classes.Export.CSV.Interfaces;
using Microsoft.Win32;

namespace Pelviria.Pro.WPF.Classes.Export.CSV
{
    public class CsvFileExporterDestinationGetter : ICsvFileExporterDestinationGetter
    {
        public string GetDestination()
        {
            var saveFileDialog = new SaveFileDialog();

            saveFileDialog.DefaultExt = "*.csv"; // Default file extension
            saveFileDialog.Filter = "CSV File (.csv)|*.csv"; // Filter files by extension 

            var r = saveFileDialog.ShowDialog();

            // Cancelling returns an empty string, which callers must treat as no destination.
            if (r == false)
                return string.Empty;

            return saveFileDialog.FileName;
        }
    }
}
