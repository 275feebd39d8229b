/*
 * Reduces the kitted quantity of a non-root line when its state quantities add up to more than its
 * ordered Qty. The reduction happens only if the purchasing, on-order, picking and fulfilled
 * quantities cannot absorb the excess. TestForChangeSpecific stores the reduced figure, floored at
 * zero, and ApplyChange writes it.
 */
using System.Collections.ObjectModel;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using static Pelviria.Shared.Orders;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public class KittedDecreasedStockControlAction : GenericStockControlAction
    {
        public KittedDecreasedStockControlAction()
        {
            Category = StockControlCategory.Kitted;
            Priority = 2000;
            HasChanges = false;
            IsTopDownProcess = true;
        }

        private int NewKittedQty { get; set; } 
        
        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;

            if (orderDetail.IsRootItem)
            {
                return;
            }

            var totalStateQty = orderDetail.StateQtyCollection.GetStateQtyTotal();
            // Example: Qty 8 with states totalling 12 gives an excess of 4; picking 1 and
            // fulfilled 1 absorb 2, so kitted 5 drops to 3.
            var excess = totalStateQty - orderDetail.Qty;

            if (excess > 0)
            {
                Tracer.Log("Total state qty > order detail qty.");

                excess -= orderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0;
                excess -= orderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0;
                excess -= orderDetail.StateQtyCollection.QtyPicking?.Qty ?? 0;
                excess -= orderDetail.StateQtyCollection.QtyFulfilled?.Qty ?? 0;

                if (excess > 0)
                {
                    //Paint job decreased qty - we need to decrease kitted .
                    Tracer.Log("Not enough purchasing and picking to reduce, reducing kitted qty.");

                    var newKittedQty = (orderDetail.StateQtyCollection.QtyKitted?.Qty ?? 0) - excess;
                    // ClampAtZero stops the kitted quantity from going negative when the excess is
                    // larger than it.
                    NewKittedQty = IXTETOR.Helpers.ClampAtZero(newKittedQty);
                    DescriptionOfChange = "Kitted";
                    // Severity is set only when a change is found; the constructor leaves it at
                    // its default.
                    Severity = StockControlSeverity.Mandatory;
                    HasChanges = true;
                }
            }
        }

        public override void ApplyChange()
        {
            OrderDetail.StateQtyCollection.QtyKitted.Qty = NewKittedQty;
        }
    }
}
