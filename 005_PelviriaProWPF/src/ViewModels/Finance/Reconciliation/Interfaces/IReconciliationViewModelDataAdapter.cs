/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, so base-type adapters fit.
 */
namespace Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation
{
    public interface IReconciliationViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
