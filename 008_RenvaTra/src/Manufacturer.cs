/*
 * Entity for a manufacturer name with its linked products, which start as an empty set.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public class Manufacturer
    {
        public Manufacturer()
        {
            Products = new HashSet<Product>();
        }

        public int ManufacturerId { get; set; }
        public string Name { get; set; }
        public virtual ICollection<Product> Products { get; set; }
    }
}
