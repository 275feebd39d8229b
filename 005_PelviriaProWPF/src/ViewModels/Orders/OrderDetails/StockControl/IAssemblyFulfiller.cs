/*
 * Works on one line within all order lines. One method fulfils that line and the other returns its
 * fulfilment quantity as an int.
 */
using System.Collections.ObjectModel;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl
{
    public interface IAssemblyFulfiller
    {
        void FulfilOrderDetail(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails);
        int GetFulfilmentQty(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails);
    }
}
