/*
 * An IGuard over ConstantTotalEditorViewModel adding no members, the same target type as
 * IStateQtyGuard.
 */
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Validation
{
    public interface IPurchaseQtyReceivedGuard : IGuard<ConstantTotalEditorViewModel>
    {
    }
}
