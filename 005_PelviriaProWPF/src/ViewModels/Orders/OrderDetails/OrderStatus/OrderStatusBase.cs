/*
 * Base for order-level statuses. It passes the shared dependencies to StatusBase and keeps the
 * order view model and customer access. ViewModel is set at construction, though
 * StatusContext.LinkToViewModel can later replace it.
 */
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus
{
    using IXTETOR.DAL.Interfaces;
    using LineStatus;
    using StockControl;
    using Pelviria.User;

    public class OrderStatusBase : StatusBase
    {
        /// <summary>
        /// Used by OrderActiveStatus to mark the customer relationship active.
        /// </summary>
        protected ICustomers Customers;

        public OrderStatusBase(int id, string description, int sortOrder, int typeId, OrderDetailsProductsViewModel viewModel, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user, ICustomers customers) : base(id, description, sortOrder, typeId, userNotification, configDynamic, ordersDynamic, user)
        {
            ViewModel = viewModel;
            Customers = customers;
        }
    }
}
