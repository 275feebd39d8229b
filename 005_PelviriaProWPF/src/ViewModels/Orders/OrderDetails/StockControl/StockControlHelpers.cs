/*
 * Works out how much of a line's product is still free to use. It starts from the product's free
 * stock level for the SKU and subtracts units that other lines of the same order have in Picking
 * but not yet allocated.
 */
using System;
using System.Collections.Generic;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl
{
    public class StockControlHelpers : IStockControlHelpers
    {
        private readonly IProductsDynamic _productsDynamic;

        public StockControlHelpers(IProductsDynamic productsDynamic)
        {
            _productsDynamic = productsDynamic;
        }

        public int GetFreeStockLevel(IOrderDetail newOrderDetail, List<IOrderDetail> orderDetails)
        {
            var freeStockLevel = _productsDynamic.FreeStockLevel(newOrderDetail.Sku, 0);
            var inOrderQty = 0;
            foreach (var orderDetail in orderDetails)
            {
                // The line is matched to itself by Id and skipped. Only allocatable lines with
                // allocation below their Picking quantity count. Example: free stock 10, with
                // another line in Picking 4 and Allocated "1", gives 10 − 3 = 7.
                if (orderDetail.Sku == newOrderDetail.Sku &&
                   orderDetail.Id != newOrderDetail.Id &&
                    orderDetail.IsAllocatable &&
                    Convert.ToInt32(orderDetail.Allocated) < orderDetail.StateQtyCollection.QtyPicking.Qty)
                {
                    inOrderQty += orderDetail.StateQtyCollection.QtyPicking.Qty - Convert.ToInt32(orderDetail.Allocated);
                }
            }
            return freeStockLevel - inOrderQty;
        }
    }
}
