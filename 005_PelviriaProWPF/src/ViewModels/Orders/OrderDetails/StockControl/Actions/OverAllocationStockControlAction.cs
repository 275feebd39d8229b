/*
 * Cuts a line's allocation when free stock is negative. TestForChangeSpecific adds the shortfall
 * to the parsed allocation, floors it at zero and keeps the resulting delta. ApplyChange writes
 * the allocation and shifts picking by that delta plus any delivered QtyDelta.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using static Pelviria.Shared.Orders;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public class OverAllocationStockControlAction : GenericStockControlAction
    {
        private readonly IStockControlHelpers _stockControlHelpers;

        public OverAllocationStockControlAction(IStockControlHelpers stockControlHelpers)
        {
            _stockControlHelpers = stockControlHelpers;
            Category = StockControlCategory.QtyChange;
            Severity = StockControlSeverity.Mandatory;
            // Priority 1000 is the lowest number among the actions shown here.
            Priority = 1000;
            HasChanges = false;
            IsTopDownProcess = true;
        }

        public int NewAllocationQty { get; set; }
        public int AllocationQtyDelta { get; set; }

        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;
            // Runs for every line, assembly or not, but skips any line whose allocation text isn't
            // an integer.
            if (!int.TryParse(TestOrderDetail.Allocated, out var allocationQty))
            {
                return;
            }
            var freeStock = _stockControlHelpers.GetFreeStockLevel(TestOrderDetail, orderDetails.ToList());
            if (freeStock < 0)
            {
                // Example: allocated 5 with free stock -3 gives 2 and a delta of -3; free stock -8
                // floors at 0 with a delta of -5.
                NewAllocationQty = allocationQty + freeStock;
                if (NewAllocationQty < 0)
                {
                    NewAllocationQty = 0;
                }
                AllocationQtyDelta = NewAllocationQty - allocationQty;
                DescriptionOfChange = "Product is over-allocated";
                DescriptionOfAction = $"Reduce allocation from {allocationQty} to {NewAllocationQty}";
                HasChanges = true;
                Tracer.Log(DescriptionOfAction);
            }
        }

        public override void ApplyChange()
        {
            OrderDetail.Allocated = NewAllocationQty.ToString();
            // Picking moves with the allocation: picking 4, delta -3 and no delivered change give
            // 1.
            var pickingQty = OrderDetail.StateQtyCollection.QtyPicking.Qty + AllocationQtyDelta +
                             (OrderDetail.StateQtyCollection.QtyDelivered?.QtyDelta ?? 0);
            Tracer.Log($"Picking changing from {OrderDetail.StateQtyCollection.QtyPicking.Qty} to {pickingQty}");
            OrderDetail.StateQtyCollection.QtyPicking.Qty = pickingQty;
        }
    }
}
