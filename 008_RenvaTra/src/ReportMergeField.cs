/*
 * Describes one merge field by description and field name, optionally tied to a report type and a
 * data type.
 */
namespace RenvaTra
{
    using System;
    
    public class ReportMergeField
    {
        public int ReportMergeFieldId { get; set; }
        public Nullable<int> ReportTypeId { get; set; }
        public string Description { get; set; }
        public string FieldName { get; set; }
        public Nullable<int> DataTypeId { get; set; }
    
        public virtual DataType DataType { get; set; }
        public virtual ReportType ReportType { get; set; }
    }
}
