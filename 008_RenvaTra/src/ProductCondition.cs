/*
 * Describes a product condition with new and default flags and a sort order, and keeps its
 * products in a set the constructor creates empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class ProductCondition
    {
        public ProductCondition()
        {
            this.Products = new HashSet<Product>();
        }

        public int Id { get; set; }
        public string Description { get; set; }
        public bool IsNewCondition { get; set; }
        public bool Default { get; set; }
        public int SortOrder { get; set; }

        public virtual ICollection<Product> Products { get; set; }
    }
}
