/*
 * Creates an order-level IStatusContext with no arguments, and separately supplies the in-progress
 * IStatus.
 */
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus.Interfaces
{
    public interface IOrderStatusContextFactory
    {
        IStatusContext GetStatusContext();
        IStatus GetInProgressStatus();
    }
}
