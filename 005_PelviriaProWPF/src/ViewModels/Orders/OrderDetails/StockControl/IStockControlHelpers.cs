/*
 * Computes a free stock level for a new line, given the order lines as a List rather than the
 * ObservableCollection used elsewhere.
 */
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl
{
    public interface IStockControlHelpers
    {
        int GetFreeStockLevel(IOrderDetail newOrderDetail, List<IOrderDetail> orderDetails);
    }
}
