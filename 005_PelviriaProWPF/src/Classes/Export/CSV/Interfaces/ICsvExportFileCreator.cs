/*
 * Turns a sequence of export rows into the text of one CSV file.
 */
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.Classes.Export.CSV.Interfaces
{
    public interface ICsvExportFileCreator<in T>
    {
        string CreateCsvFromData(IEnumerable<T> exportData);
    }
}
