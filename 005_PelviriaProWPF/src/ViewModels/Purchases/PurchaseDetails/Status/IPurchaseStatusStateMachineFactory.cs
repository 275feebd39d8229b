/*
 * Declares a factory building a status state machine from a purchase view model and a status id.
 */
namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status
{
    public interface IPurchaseStatusStateMachineFactory
    {
        IPurchaseStatusStateMachine GetPurchaseStatusStateMachine(PurchaseDetailsProductsViewModel viewModel, int statusId);
    }
}
