/*
 * Turns the user's per-order deallocation choices for one SKU into a single bulk delete: items
 * with a nonzero QtyToDeallocate become a map from order number to quantity, which is passed to
 * DeleteAllocations. Two such items with the same OrderNo make ToDictionary throw.
 */
using System.Collections.Generic;
using System.Linq;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator
{
    public class StockDeallocator : IStockDeallocator
    {
        private readonly IOrdersDynamic _ordersDynamic;

        public StockDeallocator(IOrdersDynamic ordersDynamic)
        {
            _ordersDynamic = ordersDynamic;
        }

        public void DeallocateStock(int sku, List<IReallocatorOrderItem> orderItems)
        {
            var qtyDictionary = orderItems.Where(x=>x.QtyToDeallocate!=0)
                                          .ToDictionary(x => x.OrderNo,x => x.QtyToDeallocate);

            _ordersDynamic.DeleteAllocations(sku, qtyDictionary);
    }
    }
}
