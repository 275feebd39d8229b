/*
 * Supplies a path to save CSV output to.
 */
namespace Pelviria.Pro.WPF.Classes.Export.CSV.Interfaces
{
    public interface ICsvFileExporterDestinationGetter
    {
        string GetDestination();
    }
}
