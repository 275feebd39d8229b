/*
 * Describes a printable report: its type, default printer, page size, margins, orientation and
 * version. It also links to the report's sections, per-computer printer choices and menu entries.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    
    public partial class Report
    {
        public Report()
        {
            // All three collections start empty, so a new report can gather sections, printer
            // choices and menu entries without null checks.
            this.ReportsComputersPrinters = new HashSet<ReportsComputersPrinter>();
            this.ReportSections = new HashSet<ReportSection>();
            this.ReportsMenus = new HashSet<ReportsMenu>();
        }
    
        public int ReportId { get; set; }
        public string ReportDescription { get; set; }
        public Nullable<int> ReportTypeId { get; set; }
        public string DefaultPrinterName { get; set; }
        /// <summary>
        /// Page size and all four margins are separate nullable doubles, so any one can be left
        /// unset while the others hold values.
        /// </summary>
        public Nullable<double> PageWidth { get; set; }
        public Nullable<double> PageHeight { get; set; }
        public Nullable<double> LeftMargin { get; set; }
        public Nullable<double> RightMargin { get; set; }
        public Nullable<double> TopMargin { get; set; }
        public Nullable<double> BottomMargin { get; set; }
        public Nullable<bool> Landscape { get; set; }
        public string Version { get; set; }
    
        public virtual ReportType ReportType { get; set; }
        public virtual ICollection<ReportsComputersPrinter> ReportsComputersPrinters { get; set; }
        public virtual ICollection<ReportSection> ReportSections { get; set; }
        public virtual ICollection<ReportsMenu> ReportsMenus { get; set; }
    }
}
