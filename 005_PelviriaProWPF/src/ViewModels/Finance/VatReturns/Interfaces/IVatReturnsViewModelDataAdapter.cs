/*
 * Adds deletion of a VAT return by id, and a check for whether that return has adjustments.
 */
namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Interfaces
{
    public interface IVatReturnsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void DeleteVatReturn(int vatReturnId);
        bool HasVatAdjustments(int vatReturnId);
    }
}
