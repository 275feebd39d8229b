/*
 * Requires only LoadDataFromModel, which receives the view model to fill; T contravariant.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl
{
    public interface IAutoStockControlViewModelDataAdapter<in T>
    {
        void LoadDataFromModel(T viewModel);
    }
}
