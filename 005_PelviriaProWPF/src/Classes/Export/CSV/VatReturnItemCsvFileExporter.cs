/*
 * Exports VAT return items to a CSV file in three injected steps: get a destination, build the CSV
 * text, then save it there. Export returns false, without building or saving anything, when the
 * destination is null, empty or whitespace; otherwise it returns true once Save returns.
 */
using System.Collections.Generic;
using Pelviria.Pro.WPF.Classes.Export.CSV.Interfaces;
using IXTETOR.Data;

namespace Pelviria.Pro.WPF.Classes.Export.CSV
{
    public class VatReturnItemCsvFileExporter : ICsvFileExporter<VatReturnItem>
    {
        private readonly ICsvFileExporterDestinationGetter _csvFileExporterDestinationGetter;
        private readonly ICsvExportFileCreator<VatReturnItem> _csvExportFileCreator;
        private readonly ICsvFileExporterSaver _csvFileExporterSaver;

        public VatReturnItemCsvFileExporter(ICsvFileExporterDestinationGetter csvFileExporterDestinationGetter, ICsvExportFileCreator<VatReturnItem> csvExportFileCreator, ICsvFileExporterSaver csvFileExporterSaver)
        {
            _csvFileExporterDestinationGetter = csvFileExporterDestinationGetter;
            _csvExportFileCreator = csvExportFileCreator;
            _csvFileExporterSaver = csvFileExporterSaver;
        }

        public bool Export(IEnumerable<VatReturnItem> exportData)
        {
            var fileDestination = _csvFileExporterDestinationGetter.GetDestination();
            // This check runs before CreateCsvFromData, so no text is built when there is nowhere
            // to write it.
            if (string.IsNullOrWhiteSpace(fileDestination))
            {
                return false;
            }

            var csv = _csvExportFileCreator.CreateCsvFromData(exportData);

            _csvFileExporterSaver.Save(csv, fileDestination);
            
            // True only means Save returned without throwing.
            return true;
        }
    }
}
