/*
 * Order-level quote status. Moving into it keeps the order editable but makes line state
 * quantities read-only, clears the order date, and runs automatic stock control when coming from
 * an inactive status. Its guard refuses moves from a completed status and from any order that has
 * a delivered line.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus
{
    using IXTETOR.DAL.Interfaces;
    using Pelviria.WPF.Framework.Notifications;
    using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;
    using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
    using Pelviria.User;
    using System.Linq;

    public class OrderQuoteStatus : OrderStatusBase
    {
        public OrderQuoteStatus(int id, string description, int sortOrder, int typeId, OrderDetailsProductsViewModel viewModel, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user, ICustomers customers) : base(id, description, sortOrder, typeId, viewModel, userNotification, configDynamic, ordersDynamic, user, customers)
        { }

        public override void TransitionBehaviour(IStatus fromStatus, int qty = int.MinValue)
        {
            ViewModel.IsReadOnly = false;
            ViewModel.OrderDetails.ToList().ForEach(x => x.IsStateQtyReadOnly = true);
            // Clearing the date lets OrderActiveStatus stamp a fresh one when the quote is later
            // made active.
            ViewModel.Order.DbOrder.DateOrdered = null;

            if (UserIsMovingFromInactiveToActive(fromStatus))
            {
                ViewModel.DoAutoStockControl();
            }
        }

        public override bool GuardConditionsMet(IStatus fromStatus)
        {
            if (UserIsMovingFromCompletedToQuote(fromStatus))
            {
                return false;
            }

            // Checked after the completed-status test, so a completed order shows only the first
            // message.
            if (OrderContainsDeliveredItems())
            {
                return false;
            }

            return true;
        }

        private bool UserIsMovingFromCompletedToQuote(IStatus fromStatus)
        {
            // TypeId 4 is the completed type.
            if (fromStatus.TypeId == 4)
            {
                UserNotification.PresentErrorMessageToUser("Cannot Change Order to Quote", "You cannot change a complete order to a quote.\r\n\r\nFirst change the order to an active status such as 'In Progress' and then change the status to quote");
                return true;
            }

            return false;
        }

        private bool OrderContainsDeliveredItems()
        {
            // A null QtyDelivered makes the lifted comparison false, so only a delivered quantity
            // above 0 blocks the change.
            if (ViewModel.OrderDetails.Any(x => x.StateQtyCollection.QtyDelivered?.Qty > 0))
            {
                UserNotification.PresentErrorMessageToUser("Cannot Change Order to Quote", "You cannot change an order to be a quote if it contains products that have been delivered..\r\n\r\nIf you need to change this order to a quote, first make sure that none of the products have been delivered.");
                return true;
            }
            return false;
        }

        private bool UserIsMovingFromInactiveToActive(IStatus fromStatus)
        {
            // TypeId 3 is the type that StatusContext.IsInactive treats as inactive.
            return fromStatus.TypeId == 3;
        }
    }
}
