using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Validation
{
    public interface IStateQtyGuard
    {
        bool AllConditionsMet(ConstantTotalEditorViewModel viewModel);
    }
}
