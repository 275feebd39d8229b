/*
 * For a root line whose selected status is OrderDetailReturnedStatus, sets the Returned state
 * quantity to the negated line Qty. The test stores NewReturnedQty and describes the change only
 * when it differs from the current Returned quantity, and ApplyChange writes it.
 */
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;
using static Pelviria.Shared.Orders;
using System.Collections.ObjectModel;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions
{
    public class ReturnedStockControlAction : GenericStockControlAction
    {
        public ReturnedStockControlAction()
        {
            Category = StockControlCategory.Returned;
            Severity = StockControlSeverity.Info;
            Priority = 100;
            HasChanges = false;
            IsTopDownProcess = true;
        }

        public int NewReturnedQty { get; set; }

        protected override void TestForChangeSpecific(IOrderDetail orderDetail, ObservableCollection<IOrderDetail> orderDetails)
        {
            HasChanges = false;
            // These checks read the OrderDetail property, not the orderDetail argument.
            if (!OrderDetail.IsRootItem)
                return;
             if (!(OrderDetail.SelectedStatus is OrderDetailReturnedStatus))
                 return;
             // Qty -2 gives 2, and Qty 3 gives -3. A missing Returned state counts as 0, so with
             // Qty 0 no change is reported.
             NewReturnedQty = OrderDetail.Qty * -1;
             var currentReturnedQty = OrderDetail.StateQtyCollection.QtyReturned?.Qty ?? 0;
             if (NewReturnedQty != currentReturnedQty)
             {
                 DescriptionOfChange = "Product returned qty has changed.";
                 DescriptionOfAction = $@"Increase returned from {currentReturnedQty} to {NewReturnedQty}";
                 HasChanges = true;
             }
        }
        public override void ApplyChange()
        {
            OrderDetail.StateQtyCollection.QtyReturned.Qty = NewReturnedQty;
        }
    }
}
