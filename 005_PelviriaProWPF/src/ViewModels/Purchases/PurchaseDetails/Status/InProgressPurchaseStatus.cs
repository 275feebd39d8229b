/*
 * In-progress purchase state. Moving to on-order raises OnOrdered(true), which also sets
 * IsOnOrder. Moving to received raises OnReceived(true) and then marks every outstanding quantity
 * received. Any other target is returned without events.
 */
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
{
    public class InProgressPurchaseStatus : PurchaseStatusBase
    {
        public InProgressPurchaseStatus(PurchaseDetailsProductsViewModel viewModel, IOrderDetailStateDynamic orderDetailStateDynamic, IItemReceiver itemReceiver, IProductsDynamic productsDynamic)
            : base(viewModel, orderDetailStateDynamic, itemReceiver, productsDynamic)
        {
        }

        public override IPurchaseStatus TransitionTo(IPurchaseStatus toStatus)
        {
            if (toStatus is OnOrderPurchaseStatus)
            {
                RaiseOnOrdered(new PurchaseStatusStateMachine.EventArgs<bool>(true));

                return toStatus;
            }

            if (toStatus is ReceivedPurchaseStatus)
            {
                // Handlers run before quantities change, so they see the lines still partly
                // received.
                RaiseOnReceived(new PurchaseStatusStateMachine.EventArgs<bool>(true));

                AllItemsToReceived();

                return toStatus;
            }

            return toStatus;
        }
    }
}
