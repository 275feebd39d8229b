/*
 * Reacts to a line's allocation changing to a string value. It remaps allocations from an old to a
 * new order detail id for a sku and a string quantity, and exposes StockLevelChangedEvent for
 * stock changes.
 */
using System;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Allocations
{
    public interface IAllocationManager
    {
        void AllocationChanged(IOrderDetail orderDetail, string value);
        void UpdateAllocationOrderDetailsId(int oldId, int newId, int sku, string qty);

        event EventHandler<StockLevelChangedEventArgs> StockLevelChangedEvent;
    }
}
