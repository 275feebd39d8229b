/*
 * Names one kind of report section and holds the sections of that kind, in a collection created
 * empty.
 */
namespace RenvaTra
{
    using System.Collections.Generic;
    
    public class ReportSectionType
    {
        public ReportSectionType()
        {
            this.ReportSections = new HashSet<ReportSection>();
        }
    
        public int ReportSectionTypeId { get; set; }
        public string Description { get; set; }
    
        public virtual ICollection<ReportSection> ReportSections { get; set; }
    }
}
