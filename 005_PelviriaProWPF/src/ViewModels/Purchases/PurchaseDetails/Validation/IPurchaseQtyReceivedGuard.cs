using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Validation
{
    public interface IPurchaseQtyReceivedGuard
    {
        bool AllConditionsMet(ConstantTotalEditorViewModel viewModel);
    }
}
