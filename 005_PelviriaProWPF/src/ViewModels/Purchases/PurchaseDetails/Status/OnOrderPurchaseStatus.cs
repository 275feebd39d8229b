/*
 * On-order purchase state. Going back to in-progress raises OnOrdered(false), which clears
 * IsOnOrder. Going to received raises OnOrdered(true) and then OnReceived(true), and then receives
 * every outstanding quantity. Other targets pass through without events.
 */
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
{
    public class OnOrderPurchaseStatus : PurchaseStatusBase
    {
        public OnOrderPurchaseStatus(PurchaseDetailsProductsViewModel viewModel, IOrderDetailStateDynamic orderDetailStateDynamic, IItemReceiver itemReceiver, IProductsDynamic productsDynamic)
            : base(viewModel, orderDetailStateDynamic, itemReceiver, productsDynamic)
        {
        }

        public override IPurchaseStatus TransitionTo(IPurchaseStatus toStatus)
        {
            if (toStatus is InProgressPurchaseStatus)
            {
                RaiseOnOrdered(new PurchaseStatusStateMachine.EventArgs<bool>(false));

                return toStatus;
            }

            if (toStatus is ReceivedPurchaseStatus)
            {
                // Raising true here keeps IsOnOrder set on the way to received.
                RaiseOnOrdered(new PurchaseStatusStateMachine.EventArgs<bool>(true));

                RaiseOnReceived(new PurchaseStatusStateMachine.EventArgs<bool>(true));

                AllItemsToReceived();

                return toStatus;
            }

            return toStatus;
        }
    }
}
