/*
 * Deallocates stock of one sku across a list of reallocator order items.
 */
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator
{
    public interface IStockDeallocator
    {
        void DeallocateStock(int sku, List<IReallocatorOrderItem> orderItems);
    }
}
