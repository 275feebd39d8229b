/*
 * Shared base for the order line statuses. It holds the order and the line a status acts on, and
 * supplies the checks and adjustments that the concrete states combine in their guards and
 * transitions. Check helpers that can refuse show their own message before returning, so callers
 * of a guard need not report the reason. TransitionBehaviour here only handles the sign flip for
 * lines coming out of Returned. Subclasses call it before their own bucket updates.
 */
using System;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.User;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;

public class OrderDetailStatusBase : StatusBase
{
    protected IOrder Order;
    protected IOrderDetail OrderDetail;
    readonly IProductsDynamic _productsDynamic;

    public OrderDetailStatusBase(int id, string description, int sortOrder, IOrder order, IOrderDetail orderDetail, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IProductsDynamic productsDynamic, IPelviriaUser user) :
        base(id, description, sortOrder, 0, userNotification, configDynamic, ordersDynamic, user)
    {
        Order = order;
        OrderDetail = orderDetail;
        _productsDynamic = productsDynamic;
    }

    /// <summary>
    /// Only a transition from OrderDetailReturnedStatus changes anything here: Qty is negated once,
    /// so 2 becomes -2 and -2 becomes 2.
    /// </summary>
    public override void TransitionBehaviour(IStatus fromStatus, int qty = -2147483648)
    {
        // Change the quantity to a negative number if transitioning from Returned.
        if (fromStatus is OrderDetailReturnedStatus)
            OrderDetail.Qty = OrderDetail.Qty * -1;
    }

    public void InvertQuantity()
    {
        OrderDetail.Qty = OrderDetail.Qty * -1;
    }

    protected bool IsProductAllocatable()
    {
        return OrderDetail.IsAllocatable;
    }

    protected bool HasTotalQtyBeenAllocated()
    {
        // Allocated is held as text and parsed on each call. A null value reads as 0, and
        // non-numeric text throws.
        return OrderDetail.Qty == Convert.ToInt32(OrderDetail.Allocated); 
    }

    protected bool IsActiveOrder()
    {
        return Order.StatusContext.IsActive();
    }

    protected bool IsQuote()
    {
        return Order.StatusContext.IsQuote();
    }

    protected bool OrderStatusNotActive()
    {
        if (IsActiveOrder() == false)
        {
            UserNotification.PresentInformationMessageToUser("Order Not Active Status", "You cannot set the item status to '" + Description + "' unless the order is in an active status.\r\n\r\nActive order statuses are 'In Progress', 'New Order' etc...");
            return true;
        }
        return false;
    }

    protected bool AutoPurchasingIsEnabled()
    {
        if (OrderDetail.IsAutoPurchaseEnabled)
        {           
            UserNotification.PresentInformationMessageToUser("Auto Purchasing Enabled", "You cannot set the status to '" + Description + " if Auto-Purchasing is enabled for this item.\r\n\r\nYou can change the status of the purchase by editing the purchase that this item is on.");
            return true;
        }
        return false;
    }
    

    protected void AdjustAllocation(int qty)
    {
        if (OrderDetail.IsAllocatable == false)
            return;

        // only allow the allocation to be reduced.
        var allocated = Convert.ToInt32(OrderDetail.Allocated);

        // A result below zero is not clamped; the allocation is left unchanged instead. For
        // example, 2 with -3 stays at 2, while 5 with -3 becomes 2.
        if (allocated + qty >= 0)
        {
            OrderDetail.Allocated = (allocated + qty).ToString();
        }
    }
}
