/*
 * Names one report type and groups everything tied to it: elements, merge fields, reports and
 * menus.
 */
namespace RenvaTra
{
    using System.Collections.Generic;
    
    public class ReportType
    {
        public ReportType()
        {
            // All four collections start empty, so a new report type has no null navigation
            // collections.
            this.ReportElements = new HashSet<ReportElement>();
            this.ReportMergeFields = new HashSet<ReportMergeField>();
            this.Reports = new HashSet<Report>();
            this.Menus = new HashSet<Menu>();
        }
    
        public int ReportTypeId { get; set; }
        public string ReportTypeDescription { get; set; }
    
        public virtual ICollection<ReportElement> ReportElements { get; set; }
        public virtual ICollection<ReportMergeField> ReportMergeFields { get; set; }
        public virtual ICollection<Report> Reports { get; set; }
        public virtual ICollection<Menu> Menus { get; set; }
    }
}
