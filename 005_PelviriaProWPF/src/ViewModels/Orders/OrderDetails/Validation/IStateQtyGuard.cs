/*
 * An IGuard over ConstantTotalEditorViewModel that adds no members of its own.
 */
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Validation
{
    public interface IStateQtyGuard : IGuard<ConstantTotalEditorViewModel>
    {
    }
}
