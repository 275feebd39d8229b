/*
 * Lookup entity naming a kind of order, with its orders held in a set that the constructor starts
 * empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class OrderType
    {
        public OrderType()
        {
            this.Orders = new HashSet<Order>();
        }
    
        public int OrderTypeId { get; set; }
        public string Description { get; set; }
    
        public virtual ICollection<Order> Orders { get; set; }
    }
}
