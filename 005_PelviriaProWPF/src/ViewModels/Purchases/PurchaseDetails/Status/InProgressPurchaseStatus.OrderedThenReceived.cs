/*
 * Handles moves out of the in-progress purchase status. Going to on-order raises the ordered
 * event. Going straight to received raises ordered, then received, then marks every item received
 * through the base class helper. Any other target raises nothing, and toStatus is always returned
 * as given.
 */
using System;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
{
    public class InProgressPurchaseStatus : PurchaseStatusBase
    {
        public InProgressPurchaseStatus(PurchaseDetailsProductsViewModel viewModel, IXTETOR.DAL.Interfaces.IOrderDetailStateDynamic orderDetailStateDynamic, Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver.IItemReceiver itemReceiver, IXTETOR.DAL.Interfaces.IProductsDynamic productsDynamic) : base(viewModel, orderDetailStateDynamic, itemReceiver, productsDynamic)
        {
        }

        public override IPurchaseStatus TransitionTo(IPurchaseStatus toStatus)
        {
            switch (toStatus)
            {
                case OnOrderPurchaseStatus _:
                    RaiseOnOrdered(new PurchaseStatusStateMachine.EventArgs<bool>(true));
                    break;
                case ReceivedPurchaseStatus _:
                    RaiseOnOrdered(new PurchaseStatusStateMachine.EventArgs<bool>(true));
                    RaiseOnReceived(new PurchaseStatusStateMachine.EventArgs<bool>(true));
                    AllItemsToReceived();
                    break;
            }

            return toStatus;
        }
    }
}
