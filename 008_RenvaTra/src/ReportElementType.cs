/*
 * Names one kind of report element and holds every element of that kind, in a collection that
 * starts empty.
 */
namespace RenvaTra
{
    using System.Collections.Generic;
    
    public class ReportElementType
    {
        public ReportElementType()
        {
            this.ReportElements = new HashSet<ReportElement>();
        }
    
        public int ReportElementTypeId { get; set; }
        public string Description { get; set; }
    
        public virtual ICollection<ReportElement> ReportElements { get; set; }
    }
}
