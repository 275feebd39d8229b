/*
 * Fills the injected order object with the database order for the given number and a fresh status
 * context. The context's selected status is set to the one whose Id matches the order's StatusId.
 * Each Load call overwrites and returns the same instance, so a reference returned earlier sees
 * the newly loaded order.
 */
using IXTETOR;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus.Interfaces;
using System.Linq;

namespace Pelviria.Pro.WPF.Classes.Orders.AutoStockControl
{
    public class OrderLoader : IOrderLoader 
    {
        private readonly IOrder _order;
        private readonly IOrderStatusContextFactory _orderStatusContextFactory;

        public OrderLoader(IOrder order, IOrderStatusContextFactory orderStatusContextFactory)
        {
            _order = order;
            _orderStatusContextFactory = orderStatusContextFactory;
        }

        public IOrder Load(int orderNo)
        {
            _order.DbOrder = IXTETOR.Orders.Order(orderNo);
            _order.StatusContext = _orderStatusContextFactory.GetStatusContext();
            // FirstOrDefault passes null when no status has that Id.
            _order.StatusContext.SetSelectedStatusBypassLogic(_order.StatusContext.Statuses.FirstOrDefault(x => x.Id == _order.DbOrder.StatusId));

            return _order;
        }
    }
}
