/*
 * Adds no members to IViewModelDataAdapter; contravariant T lets base-type adapters serve.
 */
namespace Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting
{
    public interface IHistoryViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
