/*
 * Lookup entity for order-line statuses, each with a description, an optional ItemOrder value and
 * the detail lines that reference it; the constructor starts that collection empty.
 */
using System;
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class OrderDetailStatus
    {
        public OrderDetailStatus()
        {
            this.OrderDetails = new HashSet<OrderDetail>();
        }
    
        public int OrderDetailStatusId { get; set; }
        public string Description { get; set; }
        public Nullable<int> ItemOrder { get; set; }
    
        public virtual ICollection<OrderDetail> OrderDetails { get; set; }
    }
}
