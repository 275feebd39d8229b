/*
 * Creates the IStatusContext for one order line from that line and its IOrder.
 */
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus.Interfaces
{
    public interface IOrderDetailStatusContextFactory
    {
        IStatusContext GetStatusContext(IOrderDetail orderDetail, IOrder order);
    }
}
