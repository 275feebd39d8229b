/*
 * Entity naming a data type, referenced by report elements, report format strings, merge fields
 * and list view columns.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public class DataType
    {
        /// <summary>
        /// All four collections start as empty sets rather than null, so callers can add related
        /// rows to a new instance before it is saved.
        /// </summary>
        public DataType()
        {
            ReportElements = new HashSet<ReportElement>();
            ReportFormatStrings = new HashSet<ReportFormatString>();
            ReportMergeFields = new HashSet<ReportMergeField>();
            ListViewColumns = new HashSet<ListViewColumn>();
        }

        public int DataTypeId { get; set; }
        public string DataTypeName { get; set; }

        public virtual ICollection<ReportElement> ReportElements { get; set; }
        public virtual ICollection<ReportFormatString> ReportFormatStrings { get; set; }
        public virtual ICollection<ReportMergeField> ReportMergeFields { get; set; }
        public virtual ICollection<ListViewColumn> ListViewColumns { get; set; }
    }
}
