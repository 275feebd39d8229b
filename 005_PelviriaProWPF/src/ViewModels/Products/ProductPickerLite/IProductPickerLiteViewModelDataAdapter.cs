/*
 * Adds no members to IViewModelDataAdapter; contravariant T lets base-type adapters serve.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.ProductPickerLite
{
    public interface IProductPickerLiteViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
