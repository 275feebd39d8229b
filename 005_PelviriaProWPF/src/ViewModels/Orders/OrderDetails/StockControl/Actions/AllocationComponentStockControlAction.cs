/*
 * Keeps the allocation of allocatable non-assembly lines in step with what they still need.
 * TestForChangeSpecific subtracts the current allocation and the quantities already in later or
 * supplier states from the line's Qty. It limits any increase to free stock and stores
 * NewAllocationQty and AllocationQtyRequirementDelta. ApplyChange, run afterwards, writes the
 * allocation and adds the requirement delta plus the delivered delta to picking when that sum is
 * positive.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions;
using static Pelviria.Shared.Orders;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public class AllocationComponentStockControlAction : GenericStockControlAction
    {
        private readonly IStockControlHelpers _stockControlHelpers;

        public AllocationComponentStockControlAction(IStockControlHelpers stockControlHelpers)
        {
            _stockControlHelpers = stockControlHelpers;
            Category = StockControlCategory.QtyChange;
            Severity = StockControlSeverity.Mandatory;
            // Priority 6000 sits between purchasing's 5000 and waiting-for-parts' 7000 among the
            // actions shown here.
            Priority = 6000;
            HasChanges = false;
            IsTopDownProcess = true;
        }

        public int NewAllocationQty { get; set; }
        public int AllocationQtyRequirementDelta { get; set; }

        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;

            if (orderDetail.IsAssembly)
            {
                return;
            }

            if (!orderDetail.IsAllocatable)
            {
                return;
            }

            if (!int.TryParse(TestOrderDetail.Allocated, out var allocationQty))
            {
                return;
            }

            // Example: Qty 10, kitted 2, purchasing 1, allocated 4 and all other states 0 leave a
            // delta of 3.
            AllocationQtyRequirementDelta = TestOrderDetail.Qty
                                            - (TestOrderDetail.StateQtyCollection.QtyKitted?.Qty ?? 0)
                                            - (TestOrderDetail.StateQtyCollection.QtyFulfilled?.Qty ?? 0)
                                            - (TestOrderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0)
                                            - (TestOrderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0)
                                            - (TestOrderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0)
                                            - (TestOrderDetail.StateQtyCollection.QtyReturned?.Qty ?? 0)
                                            - allocationQty;


            Tracer.Log($"Change in qty that can be allocated: {AllocationQtyRequirementDelta}");

            if (AllocationQtyRequirementDelta == 0)
            {
                return;
            }

            var freeStock = _stockControlHelpers.GetFreeStockLevel(TestOrderDetail, orderDetails.ToList());
            // The smaller of delta and free stock is added: delta 3 with free stock 2 turns 4 into
            // 6, and delta -2 with free stock 5 turns 4 into 2.
            NewAllocationQty = allocationQty + (AllocationQtyRequirementDelta > freeStock ? freeStock : AllocationQtyRequirementDelta);
            // A new allocation of zero or less is not proposed, so HasChanges stays false in that
            // case.
            if (NewAllocationQty > 0)
            {
                var increaseOrDecrease = allocationQty > NewAllocationQty ? "Decrease" : "Increase";
                DescriptionOfChange = "Product can be allocated";
                DescriptionOfAction = $"{increaseOrDecrease} allocation from {allocationQty} to {NewAllocationQty}";
                HasChanges = true;
                Tracer.Log(DescriptionOfAction);
            }
        }

        public override void ApplyChange()
        {
            OrderDetail.Allocated = NewAllocationQty.ToString();

            // A missing delivered entry counts as a delivered QtyDelta of zero.
            var qtyDeliveredDelta = OrderDetail.StateQtyCollection.QtyDelivered?.QtyDelta ?? 0;
            var pickingDelta = AllocationQtyRequirementDelta + qtyDeliveredDelta;

            // Picking only grows here; a zero or negative sum leaves it unchanged.
            if (pickingDelta > 0)
            {
                OrderDetail.StateQtyCollection.QtyPicking.Qty += pickingDelta;
                if (pickingDelta != 0)
                {
                    Tracer.Log($"Picking changed by {pickingDelta}");
                }
            }
        }
    }
}
