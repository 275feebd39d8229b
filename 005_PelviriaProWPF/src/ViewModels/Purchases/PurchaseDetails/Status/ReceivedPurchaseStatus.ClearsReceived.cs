/*
 * Handles moves out of the received purchase status. Whatever the target, it raises the received
 * event with false, so listeners can clear the received state, and then returns the target
 * unchanged.
 */
using System;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
{
    public class ReceivedPurchaseStatus : PurchaseStatusBase
    {
        public ReceivedPurchaseStatus(PurchaseDetailsProductsViewModel viewModel, IXTETOR.DAL.Interfaces.IOrderDetailStateDynamic orderDetailStateDynamic, Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver.IItemReceiver itemReceiver, IXTETOR.DAL.Interfaces.IProductsDynamic productsDynamic) : base(viewModel, orderDetailStateDynamic, itemReceiver, productsDynamic)
        {
        }

        public override IPurchaseStatus TransitionTo(IPurchaseStatus toStatus)
        {
            RaiseOnReceived(new PurchaseStatusStateMachine.EventArgs<bool>(false));
            return toStatus;
        }
    }
}
