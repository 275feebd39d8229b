/*
 * Entity for one list view column: header text, alignment, data type and name, plus each user's
 * settings for that column.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class ListViewColumn
    {
        public ListViewColumn()
        {
            ListViewUsersColumns = new HashSet<ListViewUsersColumn>();
        }

        public int ListViewColumnId { get; set; }
        public string Text { get; set; }
        public int TextAlignId { get; set; }
        public int DataTypeId { get; set; }
        public string Name { get; set; }
        /// <summary>
        /// ListViewId is nullable, so a column can exist without belonging to any list view.
        /// </summary>
        public int? ListViewId { get; set; }

        public virtual DataType DataType { get; set; }
        public virtual ListView ListView { get; set; }
        public virtual ICollection<ListViewUsersColumn> ListViewUsersColumns { get; set; }
        public virtual TextAlignType TextAlignType { get; set; }
    }
}
