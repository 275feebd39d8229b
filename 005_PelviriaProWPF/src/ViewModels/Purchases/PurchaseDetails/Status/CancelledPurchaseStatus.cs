/*
 * Cancelled purchase state. TransitionTo returns whatever status is requested, raises no events
 * and leaves received quantities alone, so leaving this state has no side effects here.
 */
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
{
    public class CancelledPurchaseStatus : PurchaseStatusBase
    {
        public CancelledPurchaseStatus(PurchaseDetailsProductsViewModel viewModel, IOrderDetailStateDynamic orderDetailStateDynamic, IItemReceiver itemReceiver, IProductsDynamic productsDynamic)
            : base(viewModel, orderDetailStateDynamic, itemReceiver, productsDynamic)
        {
        }

        public override IPurchaseStatus TransitionTo(IPurchaseStatus toStatus)
        {
            return toStatus;
        }
    }
}
