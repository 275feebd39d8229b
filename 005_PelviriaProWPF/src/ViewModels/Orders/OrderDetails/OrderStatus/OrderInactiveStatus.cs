/*
 * Order-level inactive status. Moving into it zeroes allocations on allocatable lines, resets
 * their purchase quantities to 0, and locks the order and its line quantities. Its guard refuses
 * moves from a completed status. For the status with Id 9, it also refuses orders that have
 * delivered items and then asks the user to confirm; the messages for that status speak of
 * cancelling.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus
{
    using System.Linq;
    using IXTETOR.DAL.Interfaces;
    using Pelviria.WPF.Framework.Notifications;
    using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;
    using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
    using Pelviria.User;

    public class OrderInactiveStatus : OrderStatusBase
    {
        private readonly IPurchasesDynamic _purchasesDynamic;

        public OrderInactiveStatus(int id, string description, int sortOrder, int typeId, OrderDetailsProductsViewModel viewModel, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IPurchasesDynamic purchasesDynamic, IPelviriaUser user, ICustomers customers) : base(id, description, sortOrder, typeId, viewModel, userNotification, configDynamic, ordersDynamic, user, customers)
        {
            _purchasesDynamic = purchasesDynamic;
        }

        public override void TransitionBehaviour(IStatus fromStatus, int qty = int.MinValue)
        {
            // Allocations are cleared before purchases are reset. Both steps act only on lines
            // where IsAllocatable is true.
            DeallocateStock();
            RemoveItemsFromPurchases();
            ViewModel.IsReadOnly = true;
            ViewModel.OrderDetails.ToList().ForEach(x => x.IsStateQtyReadOnly = true);
        }

        private void RemoveItemsFromPurchases()
        {
            foreach (IOrderDetail orderDetail in ViewModel.OrderDetails.Where(x => x.IsAllocatable))
            {
                // Passing 0 as the quantity takes each line's items out of purchasing.
                _purchasesDynamic.AddOrderLineItemToPurchases(orderDetail.Sku, orderDetail.Id, 0);
            }
        }

        private void DeallocateStock()
        {
            // Allocations are rewritten only when at least one allocatable line holds text other
            // than "0". In that case every allocatable line is set to "0", including lines already
            // at zero.
            bool hasStockToDeallocate = false;

            foreach (IOrderDetail orderDetail in ViewModel.OrderDetails.Where(x => x.IsAllocatable))
            {
                if (orderDetail.Allocated != 0.ToString())
                {
                    hasStockToDeallocate = true;
                    break;
                }
            }

            if (hasStockToDeallocate)
            {
                foreach (IOrderDetail orderDetail in ViewModel.OrderDetails.Where(x => x.IsAllocatable))
                {
                    orderDetail.Allocated = 0.ToString();
                }
            }
        }

        public override bool GuardConditionsMet(IStatus fromStatus)
        {
            if (UserIsMovingFromCompletedToInactive(fromStatus))
            {
                return false;
            }

            if (UserCancellingOrderWithDeliveredItems(fromStatus))
            {
                return false;
            }

            // The confirmation prompt comes last, so it appears only after the other checks have
            // passed.
            if (Id == 9 && !DoesUserWantToCancel())
            {
                return false;
            }

            return true;
        }

        private bool UserIsMovingFromCompletedToInactive(IStatus fromStatus)
        {
            // TypeId 4 is the completed type. A completed order has to return to an active status
            // first.
            if (fromStatus.TypeId == 4)
            {
                UserNotification.PresentErrorMessageToUser("Cannot Change Order Status", "You cannot change a complete order to an inactive order.\r\n\r\nFirst change the order to an active status such as 'In Progress' and then change the status to on hold or cancelled.");
                return true;
            }

            return false;
        }

        private bool UserCancellingOrderWithDeliveredItems(IStatus fromStatus)
        {
            if (Id == 9)
            {
                // A null QtyDelivered counts as 0. Any non-zero delivered quantity, positive or
                // negative, blocks the change.
                if (ViewModel.OrderDetails.Any(x => (x.StateQtyCollection.QtyDelivered?.Qty ?? 0) != 0))
                {
                    UserNotification.PresentErrorMessageToUser("Order Contains Delivered Items", "You cannot change an order to cancelled if it contains delivered items.");
                    return true;
                }
            }

            return false;
        }

        private bool DoesUserWantToCancel()
        {
            // Returns false for every other Id, so only status 9 prompts the user. It is only
            // reached when Id is 9.
            if (Id == 9)
            {
                if (UserNotification.AskUserConfirmation("Cancel Order", "Are you sure you want to cancel this order?"))
                {
                    return true;
                }
            }

            return false;
        }
    }
}
