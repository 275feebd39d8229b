/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, so base-type adapters fit.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Info.CSSEditor
{
    public interface ICssEditorViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
