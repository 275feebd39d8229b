/*
 * Names a stock location by id and description and keeps its products in a set that starts empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class ProductLocation
    {
        public ProductLocation()
        {
            Products = new HashSet<Product>();
        }
        public int LocationId { get; set; }
        public string Description { get; set; }

        public virtual ICollection<Product> Products { get; set; }
    }
}
