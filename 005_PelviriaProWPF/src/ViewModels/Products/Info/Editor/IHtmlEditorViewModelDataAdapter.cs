/*
 * Adds no members to IViewModelDataAdapter; contravariant T lets base-type adapters serve.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Info.Editor
{
    public interface IHtmlEditorViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
