/*
 * Holds one report's default printer and print quantity for a named computer.
 */
namespace RenvaTra
{
    using System;
    
    public class ReportsPOSWhatToPrint
    {
        public int ReportId { get; set; }
        public string ComputerName { get; set; }
        public string DefaultPrinterName { get; set; }
        public Nullable<int> PrintQty { get; set; }
    }
}
