/*
 * Adds deletion of a reconciliation by id to the generic view-model data adapter.
 */
namespace Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation.Interfaces
{
    public interface IReconciliationsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void DeleteReconciliation(int reconciliationId);
    }
}
