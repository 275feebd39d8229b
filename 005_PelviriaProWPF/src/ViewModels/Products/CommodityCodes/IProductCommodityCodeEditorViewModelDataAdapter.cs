/*
 * Declares a contract that returns a bool about a commodity code editor view model's current
 * state.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.CommodityCodes
{
    public interface IProductCommodityCodeEditorViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        bool CommodityCodeExists(ProductCommodityCodeEditorViewModel viewModel);
    }
}
