using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using static Pelviria.Shared.Orders;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    /// <summary>
    /// Sets picking to the qty still needed once every later stage is taken away.
    /// </summary>
    public class PickingStockControlAction : GenericStockControlAction
    {
        private readonly IStockControlHelpers _stockControlHelpers;

        public PickingStockControlAction(IStockControlHelpers stockControlHelpers)
        {
            _stockControlHelpers = stockControlHelpers;
            Category = StockControlCategory.Picking;
            Severity = StockControlSeverity.Mandatory;
            Priority = 997000; //Last as we do not want to add anything to picking until everything available is allocated.
            HasChanges = false;
            IsTopDownProcess = true;
        }

        public int NewPickingQty { get; set; }

        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;

            // Allocation and kitted qty are not subtracted here, unlike the allocation checks.
            var qtyNeeded = TestOrderDetail.Qty
                            - (TestOrderDetail.StateQtyCollection.QtyFulfilled?.Qty ?? 0)
                            - (TestOrderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0)
                            - (TestOrderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0)
                            - (TestOrderDetail.StateQtyCollection.QtyAssembling?.Qty ?? 0)
                            - (TestOrderDetail.StateQtyCollection.QtyWaitingForParts?.Qty ?? 0)
                            - (TestOrderDetail.StateQtyCollection.QtyWaitingToGo?.Qty ?? 0)
                            - (TestOrderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0)
                            - (TestOrderDetail.StateQtyCollection.QtyReturned?.Qty ?? 0);

            NewPickingQty = qtyNeeded;

            //Sometimes the Qty has already been fulfilled but hasn't been 'delievered' - this is OK if allocated qty is okay.
            // If allocated qty is being modified due to WaitingInStock being increased to accommodate delivered...
            // then we need to comsider qty delivered as well, then we don't end up trying to fulfill qty that we don't have.
            if (NewPickingQty < 0)
            {
                // More in later stages than ordered gives a negative need, which is clamped so
                // picking never goes below zero.
                NewPickingQty = 0;
            }

            DescriptionOfChange = "Product can be picked";
            DescriptionOfAction = $"Change picking from {TestOrderDetail.StateQtyCollection.QtyPicking.Qty} to {NewPickingQty}";
            // Only proposes a change when picking differs from the new qty.
            HasChanges = NewPickingQty != TestOrderDetail.StateQtyCollection.QtyPicking.Qty;
        }

        public override void ApplyChange()
        {
            OrderDetail.StateQtyCollection.QtyPicking.Qty = NewPickingQty;
        }
    }
}
