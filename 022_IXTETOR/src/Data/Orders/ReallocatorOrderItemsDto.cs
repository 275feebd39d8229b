/*
 * A wrapper list of order items. Each item gives an order number, customer name, order comments
 * and the quantity originally allocated.
 */
using System.Collections.Generic;

namespace IXTETOR.Data.Orders
{
    public class ReallocatorOrderItemsDto
    {
        /// <summary>
        /// Nothing creates this list here, so it is null until assigned.
        /// </summary>
        public List<ReallocatorOrderItemDto> ReallocatorOrderItems { get; set; }
    }

    public class ReallocatorOrderItemDto
    {
        public int OrderNo { get; set; }
        public string CustomerName { get; set; }
        public string OrderComments { get; set; }
        public int OriginalQtyAllocated { get; set; }
    }
}
