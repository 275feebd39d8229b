/*
 * Coordinates stock control over the order lines. It sets a line's initial state and status, runs
 * stock control for all lines or one, handles state-quantity transitions, deletes allocations, and
 * adjusts delivered quantity with an option to adjust allocations too. It can also copy a stock
 * level string to every line with the same sku. RecordStockLevelChange takes a sku and a signed
 * int delta, and RollBackStockLevelChanges and ClearStockLevelChanges are the matching calls to
 * reverse or drop recorded changes.
 */
using System.Collections.ObjectModel;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl
{
    public interface IStockController
    {
        void SetInitialState(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails);
        void SetStatus(IOrderDetail orderDetail);
        void DoStockControl(ObservableCollection<IOrderDetail> orderDetails);
        void DoStockControl(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails);
        void HandleStateQtyTransition(IOrderDetail orderDetail, StateQtyTransitionCommandArgs eventArgs, ObservableCollection<IOrderDetail> orderDetails);
        void RollBackStockLevelChanges(ObservableCollection<IOrderDetail> orderDetails);
        void ClearStockLevelChanges();
        void DeleteAllAllocations(ObservableCollection<IOrderDetail> orderDetails);
        void RecordStockLevelChange(int sku, int delta);
        void AdjustDeliveredQty(IOrderDetail orderDetail, int qty, bool adjustAllocations);
        void UpdateStockLevelForSameSkus(ObservableCollection<IOrderDetail> orderDetails, int sku, string stockLevel);

    }
}
