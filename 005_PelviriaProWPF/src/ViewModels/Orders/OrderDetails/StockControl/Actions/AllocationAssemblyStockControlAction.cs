/*
 * Proposes and applies allocation changes for allocatable assembly lines. TestForChangeSpecific
 * works out how many units are not yet covered by the line's later states or its current
 * allocation. It then either proposes cutting an over-allocation or raises the allocation as far
 * as free stock allows, storing the results in NewAllocationQty and AllocationQtyDelta.
 * ApplyChange relies on those values: it writes the new allocation and moves a positive delta into
 * picking.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions;
using static Pelviria.Shared.Orders;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public class AllocationAssemblyStockControlAction : GenericStockControlAction
    {
        private readonly IStockControlHelpers _stockControlHelpers;

        public AllocationAssemblyStockControlAction(IStockControlHelpers stockControlHelpers)
        {
            _stockControlHelpers = stockControlHelpers;
            Category = StockControlCategory.QtyChange;
            Severity = StockControlSeverity.Mandatory;
            Priority = 9500; //Just before picking task. Assemblies should NEVER have a higher allocation than the root assembly,
                             // so they need to occur after.
            HasChanges = false;
            IsTopDownProcess = true;
        }

        public int NewAllocationQty { get; set; }
        public int AllocationQtyDelta { get; set; }

        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;

            if (!orderDetail.IsAssembly)
            {
                return;
            }

            if (!orderDetail.IsAllocatable)
            {
                return;
            }

            // Allocated is held as text; a line whose value doesn't parse as an integer gets no
            // proposal.
            if (!int.TryParse(TestOrderDetail.Allocated, out var allocationQty))
            {
                return;
            }

            // Example: Qty 10, fulfilled 2, assembling 1, other states 0 and allocated 4 give a
            // delta of 3 still to allocate; allocated 9 gives -2.
            AllocationQtyDelta = TestOrderDetail.Qty
                                 - (TestOrderDetail.StateQtyCollection.QtyFulfilled?.Qty ?? 0)
                                 - (TestOrderDetail.StateQtyCollection.QtyAssembling?.Qty ?? 0)
                                 - (TestOrderDetail.StateQtyCollection.QtyWaitingForParts?.Qty ?? 0)
                                 - (TestOrderDetail.StateQtyCollection.QtyKitted?.Qty ?? 0)
                                 - (TestOrderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0)
                                 - allocationQty;

            if (AllocationQtyDelta == 0)
            {
                return;
            }

            var freeStockLevel = _stockControlHelpers.GetFreeStockLevel(TestOrderDetail, orderDetails.ToList());

            // A negative delta always proposes a reduction, whatever the free stock; allocated 9
            // with delta -2 becomes 7.
            if (AllocationQtyDelta < 0)
            {
                NewAllocationQty = (allocationQty + AllocationQtyDelta);
                DescriptionOfChange = "Product is over-allocated";
                DescriptionOfAction = $"Reduce allocation from {allocationQty} to {NewAllocationQty}";
                HasChanges = true;
                Tracer.Log(DescriptionOfChange + " - " + DescriptionOfAction);
                return;
            }

            // Growth is capped at free stock: delta 3 with free stock 1 turns allocated 4 into 5.
            NewAllocationQty = allocationQty + (AllocationQtyDelta > freeStockLevel ? freeStockLevel : AllocationQtyDelta);
            DescriptionOfChange = "Product can be allocated";
            DescriptionOfAction = $"Increase allocation from {allocationQty} to {NewAllocationQty}";

            HasChanges = true;
            Tracer.Log(DescriptionOfChange + " - " + DescriptionOfAction);
        }

        public override void ApplyChange()
        {
            // ApplyChange must follow TestForChange, which sets OrderDetail and the two quantities
            // read here.
            if (OrderDetail.IsAllocatable)
            {
                OrderDetail.Allocated = NewAllocationQty.ToString();
            }

            // Only a positive delta is added to picking; a reduction leaves picking as it is.
            if (AllocationQtyDelta > 0)
            {
                OrderDetail.StateQtyCollection.QtyPicking.Qty += AllocationQtyDelta;
            }
           
        }
    }
}
