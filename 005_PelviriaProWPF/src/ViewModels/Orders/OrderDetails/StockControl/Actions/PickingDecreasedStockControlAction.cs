/*
 * Handles a non-root line whose state quantities add up to more than its Qty by working out a
 * lower Picking quantity to absorb the excess. TestForChangeSpecific computes NewPickingQty and
 * the description, and ApplyChange writes that value to the Picking state unchanged.
 */
using Pelviria.Pro.WPF.ViewModels.Debugging;
using static Pelviria.Shared.Orders;
using System.Collections.ObjectModel;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public class PickingDecreasedStockControlAction : GenericStockControlAction
    {
        public PickingDecreasedStockControlAction()
        {
            Category = StockControlCategory.OnOrderIncreased;
            Priority = 750;
            HasChanges = false;
            IsTopDownProcess = true;
        }

        private int NewPickingQty { get; set; }

        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;
            
            if (orderDetail.IsRootItem)
                return;

            // This is the excess of the state total over Qty. Purchasing, On Order, Kitted and
            // Fulfilled are then subtracted, so only what remains is taken from Picking. For
            // example, Qty 5 with Purchasing 1 and Picking 8 gives an excess of 4, then 3, so
            // Picking becomes 5.
            var delta = orderDetail.StateQtyCollection.GetStateQtyTotal() - orderDetail.Qty;

            if (delta > 0)
            {
                Tracer.Log("Total state qty > order detail qty.");
                delta -= orderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0;
                delta -= orderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0;
                delta -= orderDetail.StateQtyCollection.QtyKitted?.Qty ?? 0;
                delta -= orderDetail.StateQtyCollection.QtyFulfilled?.Qty ?? 0;

                if (delta > 0)
                {
                    Tracer.Log("Not enough purchasing to reduce, reducing picking qty.");
                    NewPickingQty = (orderDetail.StateQtyCollection.QtyPicking?.Qty ?? 0) - delta;
                    NewPickingQty = IXTETOR.Helpers.ClampAtZero(NewPickingQty);
                    DescriptionOfChange = "Picking";
                    Severity = StockControlSeverity.Info;
                    HasChanges = true;
                }
            }
        }

        public override void ApplyChange()
        {
            // Writes NewPickingQty as it stands, so it depends on a test that set HasChanges
            // having run first.
            OrderDetail.StateQtyCollection.QtyPicking.Qty = NewPickingQty;
        }
    }
}
