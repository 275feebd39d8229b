/*
 * Adds no members to IViewModelDataAdapter; contravariant T lets base-type adapters serve.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly
{
    public interface IProductsRelatedAssembliesViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
