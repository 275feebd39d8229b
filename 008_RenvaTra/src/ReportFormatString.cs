/*
 * Stores one format string with a description, optionally tied to a data type through DataTypeId.
 */
namespace RenvaTra
{
    using System;
    
    public class ReportFormatString
    {
        public int FormatStringId { get; set; }
        public string FormatString { get; set; }
        public string Description { get; set; }
        public Nullable<int> DataTypeId { get; set; }
    
        public virtual DataType DataType { get; set; }
    }
}
