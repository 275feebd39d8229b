/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, so base-type adapters fit.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.StockLevels
{
    public interface IProductStockLevelsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
