/*
 * Adds deletion of an adjustment through the whole view model to the generic adapter. It also adds
 * a check for whether any VAT returns are open.
 */
namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments
{
    public interface IVatAdjustmentsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void DeleteVatAdjustment(VatAdjustmentsViewModel viewModel);
        bool HaveOpenVatReturns();
    }
}
