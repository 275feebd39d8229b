/*
 * Decides whether an order line may be set to delivered, using the order's status context, the
 * stock control mode and the line's allocation. AllConditionsMet runs three checks in a fixed
 * order. The first check that fails shows its own information message and makes the result false,
 * so the user sees at most one message per call. The guard keeps the order, the line and the
 * services it is given and changes none of them.
 */
using static IXTETOR.DAL.ConfigDynamic;
using IXTETOR.DAL.Interfaces;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus.Guards
{
    public class ToDeliveredGuard
    {
        private readonly IOrder _order;
        private readonly IOrderDetail _orderDetail;
        private readonly IUserNotification _userNotification;
        private readonly IConfigDynamic _configDynamic;
        private readonly IOrdersDynamic _ordersDynamic;

        public ToDeliveredGuard(IOrder order, 
            IOrderDetail orderDetail,
            IUserNotification userNotification, 
            IConfigDynamic configDynamic,
            IOrdersDynamic ordersDynamic
            )
        {
            _order = order;
            _orderDetail = orderDetail;
            _userNotification = userNotification;
            _configDynamic = configDynamic;
            _ordersDynamic = ordersDynamic;
        }
        
        /// <summary>
        /// The quote check must come before the inactive-order check. An inactive quote would also
        /// fail the inactive test, and running the quote check first shows the quote-specific
        /// message instead of the general one. Allocation is checked last, only once the order is
        /// known to be active.
        /// </summary>
        public bool AllConditionsMet()
        {
            if (TryingToDeliverProductsOnAQuote())
                return false;

            if (TryingToDeliverProductsOnInactiveOrder())
                return false;
            
            if (NotAllProductsAllocated())
                return false;

            return true;
        }

        private bool TryingToDeliverProductsOnAQuote()
        {
            // True only for a quote whose order is not active. An active quote passes here and is
            // then judged by the remaining checks.
            if (!IsActiveOrder() && IsQuote())
            {
                NotifyUserCannotDeliverQuote();
                return true;
            }
            return false;
        }

        private bool TryingToDeliverProductsOnInactiveOrder()
        {
            if (!IsActiveOrder())
            {
                NotifyUserCannotDeliverNonActiveOrder();
                return true;
            }
            return false;
        }

        private bool NotAllProductsAllocated()
        {
            // Allocation matters only when stock control is automatic and the line is allocatable.
            // Under manual stock control, or for non-allocatable lines, this check always passes.
            if (IsAutomaticStockControl() && IsProductAllocatable() && !HasTotalQtyBeenAllocated())
            {
                NotifyUserNotAllAlllocated();
                return true;
            }
            return false;
        }

        private void NotifyUserCannotDeliverQuote()
        {
            _userNotification.PresentInformationMessageToUser("Cannot Deliver Product", "You cannot deliver the products on a quote.\r\n\r\nIf you need to deliver this product, change the quote to an active status such as 'In Progress' and then set the product to delivered.");
        }

        private void NotifyUserCannotDeliverNonActiveOrder()
        {
            _userNotification.PresentInformationMessageToUser("Cannot Deliver Product", "You cannot deliver the products on an order that is inactive.\r\n\r\nIf you need to deliver this product, change the order to an active status such as 'In Progress' and then set the product to delivered.");
        }

        private void NotifyUserNotAllAlllocated()
        {
            _userNotification.PresentInformationMessageToUser("Cannot Deliver Product", "You cannot set this product to delivered until all required products have been allocated.");
        }
        
        protected bool IsManualStockControl() => _configDynamic.StockControlMode == StockControlModes.Manual;

        protected bool IsAutomaticStockControl() => _configDynamic.StockControlMode == StockControlModes.Automatic;

        protected bool IsProductAllocatable() => _orderDetail.IsAllocatable;
        
        protected bool IsActiveOrder() => _order.StatusContext.IsActive();

        protected bool IsQuote() => _order.StatusContext.IsQuote();

        /// <summary>
        /// Convert.ToInt32 returns 0 for a null Allocated; text that is not a number counts as not allocated.
        /// </summary>
        protected bool HasTotalQtyBeenAllocated()
        {
            try
            {
                // The allocated count must equal the line quantity exactly. For Qty 5, Allocated
                // "5" passes, while "3" or "6" blocks delivery.
                return _orderDetail.Qty == System.Convert.ToInt32(_orderDetail.Allocated);
            }
            catch (System.FormatException)
            {
                return false;
            }
        }


    }
}
