/*
 * Declares a single-method contract taking a flag, an order and the order details products view
 * model.
 */
namespace Pelviria.Pro.WPF.ViewModels.POS.Orders
{
    public interface IPosOrderCompleter
    {
        void CompleteOrder(bool leaveInProgress, IXTETOR.db.Order order, Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderDetailsProductsViewModel viewModel);
    }
}
