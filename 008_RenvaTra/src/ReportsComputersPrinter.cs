/*
 * Records the printer name chosen for one report on one computer, with both ids nullable.
 */
namespace RenvaTra
{
    using System;
    
    public class ReportsComputersPrinter
    {
        public int ReportsComputersPrintersId { get; set; }
        public Nullable<int> ReportId { get; set; }
        public Nullable<int> ComputerId { get; set; }
        public string PrinterName { get; set; }
    
        public virtual Report Report { get; set; }
        public virtual Computer Computer { get; set; }
    }
}
