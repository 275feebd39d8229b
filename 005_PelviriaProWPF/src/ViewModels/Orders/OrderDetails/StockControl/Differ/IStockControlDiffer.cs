/*
 * Takes an initial snapshot of the order lines through StoreInitialSnapshot, and GetChanges later
 * lists IStockControlChange records for the same kind of collection.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
{
    public interface IStockControlDiffer
    {
        List<IStockControlChange> GetChanges(ObservableCollection<IOrderDetail> orderDetails);
        void StoreInitialSnapshot(ObservableCollection<IOrderDetail> orderDetails);
    }
}
