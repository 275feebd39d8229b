/*
 * Lowers Picking and Waiting to Go on a root, allocatable line when together they exceed the
 * allocated quantity. The test splits the excess into PickingDelta and WaitingToGoDelta and
 * describes the change, and ApplyChange subtracts those deltas from the two states.
 */
using Pelviria.Pro.WPF.ViewModels.Debugging;
using System;
using static Pelviria.Shared.Orders;
using System.Collections.ObjectModel;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public class UnderAllocationStockControlAction : GenericStockControlAction
    {
        private readonly IStockControlHelpers _stockControlHelpers;

        public UnderAllocationStockControlAction(IStockControlHelpers stockControlHelpers)
        {
            _stockControlHelpers = stockControlHelpers;
            Category = StockControlCategory.AboveAllocation;
            Severity = StockControlSeverity.Info;
            Priority = 500;
            HasChanges = false;
            IsTopDownProcess = true;
        }

        public int PickingDelta { get; set; }
        public int WaitingToGoDelta { get; set; }
        
        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;
            if (!orderDetail.IsRootItem)
                return;
            if (!orderDetail.IsAllocatable)
                return;
            // A value that does not parse as an int makes the test skip the line.
            if (!int.TryParse(TestOrderDetail.Allocated, out int orderDetailAllocatedQty))
                    return;

            var currentPickingQty = OrderDetail.StateQtyCollection.QtyPicking?.Qty ?? 0;
            var currentWaitingToGoQty = OrderDetail.StateQtyCollection.QtyWaitingToGo?.Qty ?? 0;

            // Picking 3 with Waiting to Go 4 and an allocated quantity of 5 gives an excess of 2.
            // If the allocated quantity is 1, the excess is 6.
            var deltaQty = (currentPickingQty + currentWaitingToGoQty) - orderDetailAllocatedQty;

            if (deltaQty > 0)
            {
                // Picking is drained first and Waiting to Go takes only the rest. With an excess
                // of 6 and Picking 3, each state gives 3. For a non-negative allocated quantity,
                // neither state is taken below zero.
                PickingDelta = Math.Min(deltaQty, currentPickingQty);
                WaitingToGoDelta = deltaQty - PickingDelta;

                DescriptionOfChange = $@"Product is under-allocated";
                DescriptionOfAction = $@"Reduce Picking from {currentPickingQty} to {currentPickingQty - PickingDelta}, " +
                                      $@"reduce Waiting to Go from {currentWaitingToGoQty} to {currentWaitingToGoQty - WaitingToGoDelta}.";
                HasChanges = true;
                Tracer.Log(DescriptionOfAction);
            }

        }

        public override void ApplyChange()
        {
            // The deltas keep their values from the last test that found an excess, and a zero
            // delta leaves its state untouched.
            if (PickingDelta != 0)
                OrderDetail.StateQtyCollection.QtyPicking.Qty -= PickingDelta;

            if (WaitingToGoDelta != 0)
                OrderDetail.StateQtyCollection.QtyWaitingToGo.Qty -= WaitingToGoDelta;
        }
    }
}
