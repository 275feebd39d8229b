/*
 * Declares removal of a commodity code by its integer id, given the list view model.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.CommodityCodes
{
    public interface IProductCommodityCodesViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        void DeleteCommodityCode(int commodityCodeId, ProductCommodityCodesViewModel viewModel);
    }
}
