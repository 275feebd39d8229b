/*
 * Lookup entity for order statuses: each has a description, two boolean flags, a parent
 * OrderStatusType and the orders that use it, kept in a set the constructor creates empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class OrderStatus
    {
        public OrderStatus()
        {
            this.Orders = new HashSet<Order>();
        }
    
        public int OrderStatusId { get; set; }
        public string Description { get; set; }
        public int OrderStatusTypeId { get; set; }
        public bool System { get; set; }
        public bool DefaultType { get; set; }
    
        public virtual OrderStatusType OrderStatusType { get; set; }
        public virtual ICollection<Order> Orders { get; set; }
    }
}
