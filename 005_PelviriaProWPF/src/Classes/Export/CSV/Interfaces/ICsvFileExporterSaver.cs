/*
 * Declares one operation that saves a CSV file string to a destination string and returns nothing.
 */
namespace Pelviria.Pro.WPF.Classes.Export.CSV.Interfaces
{
    public interface ICsvFileExporterSaver
    {
        void Save(string csvFile, string destination);
    }
}
