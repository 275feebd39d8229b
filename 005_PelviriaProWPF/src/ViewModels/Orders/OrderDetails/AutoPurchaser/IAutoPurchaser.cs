namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.AutoPurchaser
{
    public interface IAutoPurchaser
    {
        void AutoPurchase(OrderDetailsProductsViewModel viewModel);
    }
}
