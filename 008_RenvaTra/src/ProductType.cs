/*
 * Names a product type by TypeId and description, holding its products in a set created empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class ProductType
    {
        public ProductType()
        {
            Products = new HashSet<Product>();
        }

        public int TypeId { get; set; }
        public string Description { get; set; }

        public virtual ICollection<Product> Products { get; set; }
    }
}
