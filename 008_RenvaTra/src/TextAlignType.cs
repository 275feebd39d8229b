/*
 * Names one text alignment and holds the list view columns that use it, in a collection started
 * empty.
 */
namespace RenvaTra
{
    using System.Collections.Generic;
    
    public class TextAlignType
    {
        public TextAlignType()
        {
            this.ListViewColumns = new HashSet<ListViewColumn>();
        }
    
        public int TextAlignTypeId { get; set; }
        public string Description { get; set; }
    
        public virtual ICollection<ListViewColumn> ListViewColumns { get; set; }
    }
}
