/*
 * Describes one section of a report, with its height, visibility flags and sort order, and holds
 * the elements placed in it.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    
    public partial class ReportSection
    {
        public ReportSection()
        {
            // The element collection starts empty, so a new section can take elements without a
            // null check.
            this.ReportElements = new HashSet<ReportElement>();
        }
    
        public int ReportSectionId { get; set; }
        public Nullable<int> ReportSectionTypeId { get; set; }
        public Nullable<int> ReportId { get; set; }
        public Nullable<double> Height { get; set; }
        public Nullable<bool> TemplateSection { get; set; }
        public Nullable<bool> Visible { get; set; }
        public Nullable<bool> HideifBlank { get; set; }
        /// <summary>
        /// SortOrder is nullable, so a section may carry no position value among a report's
        /// sections.
        /// </summary>
        public Nullable<int> SortOrder { get; set; }
    
        public virtual ICollection<ReportElement> ReportElements { get; set; }
        public virtual Report Report { get; set; }
        public virtual ReportSectionType ReportSectionType { get; set; }
    }
}
