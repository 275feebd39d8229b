/*
 * Adds no members to IViewModelDataAdapter; contravariant T lets base-type adapters serve.
 */
namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments
{
    public interface IVatAdjustmentEditorViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
