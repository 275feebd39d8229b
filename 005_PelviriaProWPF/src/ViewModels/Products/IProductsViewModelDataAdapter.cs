/*
 * Declares two product view model operations: one about its key and one returning pending changes
 * as bool.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products
{
    public interface IProductsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void EnsureHasPrimaryKey(ProductViewModel viewModel);
        bool HasChanges(ProductViewModel viewModel);
    }
}
