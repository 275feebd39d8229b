/*
 * Declares column setting updates keyed by integer column id: visibility, width and sort order.
 */
namespace Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting
{
    public interface IReportViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void UpdateColumnVisibility(int columnId, bool visible);
        void UpdateColumnWidth(int columnId, int width);
        void UpdateColumnSortOrder(int columnId, int sortOrder);
    }
}
