/*
 * Entity for a list view definition: an id, a description and the columns that belong to it.
 */
using System.Collections.Generic;

namespace RenvaTra
{
        public class ListView
        {
            public ListView()
            {
                ListViewColumns = new HashSet<ListViewColumn>();
            }

            public int ListViewId { get; set; }
            public string Description { get; set; }

            public virtual ICollection<ListViewColumn> ListViewColumns { get; set; }
        }
}
