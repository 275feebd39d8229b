/*
 * Order-level completed status. Its guard checks, in order: the user's completion permission, that
 * the order isn't coming from a quote or an inactive status, and that every line is deliverable or
 * returned. The first check that fails shows its own error and refuses the move, so the user sees
 * one message. Once the move is allowed, the transition delivers whatever is still undelivered and
 * makes the order and its line quantities read-only.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus
{
    using IXTETOR.DAL.Interfaces;
    using Pelviria.WPF.Framework.Notifications;
    using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;
    using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
    using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
    using Pelviria.User;
    using System.Linq;

    public class OrderCompleteStatus : OrderStatusBase
    {
        private readonly IStockControlProductDeliverer _productDeliverer;

        public OrderCompleteStatus(int id, string description, int sortOrder, int typeId, OrderDetailsProductsViewModel viewModel, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user, ICustomers customers, IStockControlProductDeliverer productDeliverer) : base(id, description, sortOrder, typeId, viewModel, userNotification, configDynamic, ordersDynamic, user, customers)
        {
            _productDeliverer = productDeliverer;
        }

        public override void TransitionBehaviour(IStatus fromStatus, int qty = int.MinValue)
        {
            // Delivery runs only if some line is neither delivered nor returned. The guard has
            // already confirmed that every line can be delivered or returned.
            if (!_productDeliverer.AllProductsDeliveredOrReturned(ViewModel))
            {
                _productDeliverer.DeliverAllProducts(ViewModel);
            }

            ViewModel.IsReadOnly = true;
            ViewModel.OrderDetails.ToList().ForEach(x => x.IsStateQtyReadOnly = true);
        }

        public override bool GuardConditionsMet(IStatus fromStatus)
        {
            // The checks short-circuit, so once one fails the later ones and their messages are
            // skipped.
            if (!UserHasPermission())
            {
                return false;
            }

            if (UserIsMovingFromQuoteToCompleted(fromStatus))
            {
                return false;
            }

            if (UserIsMovingFromInactiveToCompleted(fromStatus))
            {
                return false;
            }

            if (!AllProductsDeliverable())
            {
                return false;
            }

            return true;
        }

        private bool AllProductsDeliverable()
        {
            // Shows an error and refuses when any line is not deliverable or returned.
            if (!_productDeliverer.AllProductsDeliverableOrReturned(ViewModel))
            {
                UserNotification.PresentErrorMessageToUser("Cannot Complete Order", "Cannot move order to 'Completed' not all items are in a deliverable state.");
                return false;
            }

            return true;
        }

        /// <summary>
        /// Same pattern as AllProductsDeliverable, but it tests allocation instead.
        /// </summary>
        private bool AllProductsAllocated()
        {
            if (!_productDeliverer.AllProductsAllocated(ViewModel))
            {
                UserNotification.PresentErrorMessageToUser("Cannot Complete Order", "Cannot move order to 'Completed' not all items have been allocated.");
                return false;
            }

            return true;
        }

        private bool UserHasPermission()
        {
            // Completing an order needs the ALLOW_COMPLETE_ORDER permission.
            if (!User.HasPermission("ALLOW_COMPLETE_ORDER"))
            {
                UserNotification.PresentErrorMessageToUser("Cannot Complete Order", "You don't have permission to mark this order as Complete.");
                return false;
            }

            return true;
        }

        private bool UserIsMovingFromQuoteToCompleted(IStatus fromStatus)
        {
            // TypeId 1 is the type that StatusContext.IsQuote reports. The message tells the user
            // to pass through an active status first.
            if (fromStatus.TypeId == 1)
            {
                UserNotification.PresentErrorMessageToUser("Cannot Complete Order", "You cannot change an order from a quote to complete.\r\n\r\nFirst change the order to an active status such as 'In Progress' and then change the status to complete.");
                return true;
            }

            return false;
        }

        private bool UserIsMovingFromInactiveToCompleted(IStatus fromStatus)
        {
            // TypeId 3 is the inactive type. Like a quote, it must go through an active status
            // before the order can be completed.
            if (fromStatus.TypeId == 3)
            {
                UserNotification.PresentErrorMessageToUser("Cannot Complete Order", "You cannot change an order from an inactive order status to complete.\r\n\r\nFirst change the order to an active status such as 'In Progress' and then change the status to complete.");
                return true;
            }

            return false;
        }
    }
}
