/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, accepting base-type adapters.
 */
namespace Pelviria.Pro.WPF.ViewModels.Reports.Viewer
{
    public interface IReportViewerViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
