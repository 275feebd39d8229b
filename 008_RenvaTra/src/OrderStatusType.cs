/*
 * Groups order statuses: each type has a description and the OrderStatus rows under it, collected
 * in a set the constructor starts empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class OrderStatusType
    {
        public OrderStatusType()
        {
            this.OrderStatuses = new HashSet<OrderStatus>();
        }
    
        public int OrderStatusTypeId { get; set; }
        public string Description { get; set; }
    
        public virtual ICollection<OrderStatus> OrderStatuses { get; set; }
    }
}
