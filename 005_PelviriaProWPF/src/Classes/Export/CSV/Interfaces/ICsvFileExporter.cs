/*
 * Declares a contravariant exporter that takes a sequence of T and returns a bool.
 */
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.Classes.Export.CSV.Interfaces
{
    public interface ICsvFileExporter<in T>
    {
        bool Export(IEnumerable<T> exportData);
    }
}
