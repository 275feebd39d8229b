/*
 * Keeps each non-root line's fulfilled quantity equal to the figure IAssemblyFulfiller returns for
 * it. TestForChangeSpecific asks the fulfiller, stores the answer in NewFulfilledQty, and proposes
 * a change when it differs from the current fulfilled quantity. ApplyChange then writes that
 * value.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using static Pelviria.Shared.Orders;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public class FulfilmentStockControlAction : GenericStockControlAction
    {
        private readonly IAssemblyFulfiller _assemblyFulfiller;

        public FulfilmentStockControlAction(IAssemblyFulfiller assemblyFulfiller)
        {
            _assemblyFulfiller = assemblyFulfiller;
            Category = StockControlCategory.Fulfilment;
            // IsMandatory and Severity both mark this action as mandatory.
            IsMandatory = true;
            Severity = StockControlSeverity.Mandatory;
            Priority = 4000;
            HasChanges = false;
            IsTopDownProcess = true;
        }

        public int NewFulfilledQty { get; set; }

        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;
            // Root items are skipped, so their fulfilled quantity is never altered here.
            if (orderDetail.IsRootItem)
            {
                return;
            }

            var currentFulfilment = orderDetail.StateQtyCollection.QtyFulfilled.Qty;
            // The result is stored even when it matches, so ApplyChange would rewrite the same
            // value.
            NewFulfilledQty = _assemblyFulfiller.GetFulfilmentQty(orderDetail, orderDetails);

            if (currentFulfilment != NewFulfilledQty)
            {
                DescriptionOfChange = "Product fulfilment changed.";
                DescriptionOfAction = $"Change fulfilment from {currentFulfilment} to {NewFulfilledQty}";
                HasChanges = true;
                Tracer.Log(DescriptionOfAction);
            }
        }

        public override void ApplyChange()
        {
            OrderDetail.StateQtyCollection.QtyFulfilled.Qty = NewFulfilledQty;
        }
    }
}
