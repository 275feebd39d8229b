/*
 * Order-level active status. Moving into it unlocks the order and its line quantities, stamps the
 * order date if none is set, and marks the customer relationship active. Its guard always allows
 * the move.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus
{
    using System.Linq;
    using IXTETOR.DAL.Interfaces;
    using Pelviria.WPF.Framework.Notifications;
    using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;
    using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
    using Pelviria.User;

    public class OrderActiveStatus : OrderStatusBase
    {
        public OrderActiveStatus(int id, string description, int sortOrder, int typeId, OrderDetailsProductsViewModel viewModel, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user, ICustomers customers) : base(id, description, sortOrder, typeId, viewModel, userNotification, configDynamic, ordersDynamic, user, customers)
        { }

        public override void TransitionBehaviour(IStatus fromStatus, int qty = int.MinValue)
        {
            ViewModel.IsReadOnly = false;
            ViewModel.OrderDetails.ToList().ForEach(x => x.IsStateQtyReadOnly = false);

            // An existing order date is kept and only a null one is set to now. Since
            // OrderQuoteStatus clears the date, a quote gets the date on which it became active.
            var orderDate = ViewModel.Order.DbOrder.DateOrdered;
            if (orderDate == null)
            {
                orderDate = System.DateTime.Now;
                ViewModel.Order.DbOrder.DateOrdered = orderDate;
            }

            // A null customer id is passed on as 0.
            Customers.SetCustomerRelationshipToActiveByCustomerId(ViewModel.Order.DbOrder.CustomerId.GetValueOrDefault());

            // Automatic stock control runs only when coming from a status of TypeId 3, the type
            // that StatusContext.IsInactive treats as inactive.
            if (UserIsMovingFromInactiveToActive(fromStatus))
            {
                ViewModel.DoAutoStockControl();
            }
        }

        public override bool GuardConditionsMet(IStatus fromStatus)
        {
            return true;
        }

        private bool UserIsMovingFromInactiveToActive(IStatus fromStatus)
        {
            return fromStatus.TypeId == 3;
        }
    }
}
