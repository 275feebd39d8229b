/*
 * Status for an order line whose whole quantity has been delivered. GuardConditionsMet allows the
 * move only when three things hold: the order is active, every unit sits in a state that may be
 * delivered, and every undelivered unit is allocated. Each failing check after the first shows an
 * error message. TransitionBehaviour first runs the base transition. It then adds up the quantity
 * held in the non-delivered states, moves the full line quantity into Delivered, and passes that
 * sum to the stock controller. The guard and the transition both read the line's per-state
 * quantity collection, where a missing state counts as zero.
 */
using System;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using IXTETOR.DAL.Interfaces;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.User;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus
{
    public class OrderDetailDeliveredStatus : OrderDetailStatusBase 
    {
        private readonly IProductsDynamic _productsDynamic;

        public OrderDetailDeliveredStatus(int id, 
            string description, 
            int sortOrder, 
            IOrder order,
            IOrderDetail orderDetail,
            IUserNotification userNotification,
            IConfigDynamic configDynamic,
            IOrdersDynamic ordersDynamic,
            IProductsDynamic productsDynamic,
            IPelviriaUser user) 
                : base(id, 
                    description, 
                    sortOrder, 
                    order, 
                    orderDetail, 
                    userNotification, 
                    configDynamic,
                    ordersDynamic,
                    productsDynamic, 
                    user)
        {
            _productsDynamic = productsDynamic;
        }

        /// <summary>
        /// The checks run in order and stop at the first failure, so the allocation check is never
        /// reached for an inactive order.
        /// </summary>
        public override bool GuardConditionsMet(IStatus fromStatus)
        {
            if (OrderStatusNotActive())
                return false;

            if (!AllProductsDeliverable())
                return false;

            if (!AllProductsAllocated())
                return false;

            return true;
        }

        public override void TransitionBehaviour(IStatus fromStatus, int qty = Int32.MinValue)
        {
            base.TransitionBehaviour(fromStatus, qty);
            // The sum must be taken before the SetStateQty calls below zero these states. Example:
            // Picking 3, Waiting to Go 2, Delivered 1 and Qty 6 give delta 5. Delivered is then
            // set to 6. Kitted is neither counted nor zeroed here.
            var delta = (OrderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0) +
                        (OrderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0) +
                        (OrderDetail.StateQtyCollection.QtyWaitingForParts?.Qty ?? 0) +
                        (OrderDetail.StateQtyCollection.QtyAssembling?.Qty ?? 0) +
                        (OrderDetail.StateQtyCollection.QtyPicking?.Qty ?? 0) +
                        (OrderDetail.StateQtyCollection.QtyFulfilled?.Qty ?? 0) +
                        (OrderDetail.StateQtyCollection.QtyWaitingToGo?.Qty ?? 0) +
                        (OrderDetail.StateQtyCollection.QtyReturned?.Qty ?? 0);

            SetStateQty(OrderDetail.StateQtyCollection.QtyPurchasing, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyOnOrder, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingForParts, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyAssembling, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyPicking, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyFulfilled, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingToGo, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyDelivered, OrderDetail.Qty);
            SetStateQty(OrderDetail.StateQtyCollection.QtyReturned, 0);
            
            // The delta is the number of units newly counted as delivered on this transition, not
            // the line total.
            StockController.AdjustDeliveredQty(OrderDetail, delta, true);
        }

        private bool AllProductsDeliverable()
        {
            var purchasing = OrderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0;
            var onOrder = OrderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0;
            var picking = OrderDetail.StateQtyCollection.QtyPicking?.Qty ?? 0;
            var waitingToGo = OrderDetail.StateQtyCollection.QtyWaitingToGo?.Qty ?? 0;
            var delivered = OrderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0;

            bool allDeliverable;
            string errroeMessage;
            // With auto-purchase on, Purchasing and On Order no longer count as deliverable.
            // Example: Qty 10 with Purchasing 2 and Picking 8 fails here because 8 is not 10.
            // Without auto-purchase it passes because 2 + 8 = 10.
            if (OrderDetail.IsAutoPurchaseEnabled)
            {
                allDeliverable = OrderDetail.Qty == picking + waitingToGo + delivered;
                errroeMessage = "You cannot set the status to 'Delivered' unless the items are  'Picking', 'Waiting to Go' or already 'Delivered'.";
            }
            else
            {
                allDeliverable = OrderDetail.Qty == purchasing + onOrder + picking + waitingToGo + delivered;
                errroeMessage = "You cannot set the status to 'Waiting to Go' unless the items are 'Purchasing', 'On Order', 'Picking', 'Waiting to Go' or already 'Delivered'.";
            }

            if (!allDeliverable)
                UserNotification.PresentErrorMessageToUser("Cannot Change Status", errroeMessage);
            
            return allDeliverable;
        }

        private bool AllProductsAllocated()
        {
            // Lines that are not allocatable skip the allocation rule entirely.
            if (!IsProductAllocatable())
                return true;

            // Only units not yet delivered need to be allocated. For Qty 6 with 2 delivered,
            // Allocated "4" passes. Text that is not a number fails TryParse and falls through to
            // the error.
            if (int.TryParse(OrderDetail.Allocated, out var allocated))
                if (allocated == (OrderDetail.Qty - (OrderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0)))
                    return true;

            UserNotification.PresentErrorMessageToUser("Cannot Deliver Items", "You cannot set the status to 'Delivered' unless all of the items are allocated.");
            return false;
        }
    }
}
