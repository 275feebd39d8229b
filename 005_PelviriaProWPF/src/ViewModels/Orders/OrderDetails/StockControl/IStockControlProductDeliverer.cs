/*
 * Checks and delivers products across the whole products view model. Predicates test whether all
 * products are delivered or returned, all allocated, or all deliverable or returned. Actions
 * deliver every product or only the deliverable ones.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl
{
    public interface IStockControlProductDeliverer
    {
        bool AllProductsDeliveredOrReturned(OrderDetailsProductsViewModel viewModel);
        void DeliverAllProducts(OrderDetailsProductsViewModel viewModel);
        bool AllProductsAllocated(OrderDetailsProductsViewModel viewModel);
        bool AllProductsDeliverableOrReturned(OrderDetailsProductsViewModel viewModel);
        void DeliverAllDeliverableProducts(OrderDetailsProductsViewModel viewModel);
    }
}
