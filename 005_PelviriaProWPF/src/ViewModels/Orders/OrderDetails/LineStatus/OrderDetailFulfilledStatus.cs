/*
 * Represents the 'Fulfilled' state of an order line. On entry it moves the full line quantity into
 * the Fulfilled bucket, after any sign flip by the base class for lines leaving Returned, and
 * zeroes the other buckets set here. No delivered stock or allocation is adjusted on the way in.
 */
using System;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.User;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;

public class OrderDetailFulfilledStatus : OrderDetailStatusBase
{
    public OrderDetailFulfilledStatus(int id, string description, int sortOrder, IOrder order, IOrderDetail orderDetail, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user) : base(id, description, sortOrder, order, orderDetail, userNotification, configDynamic, ordersDynamic, null, user)
    {
    }

    public override void TransitionBehaviour(IStatus fromStatus, int qty = Int32.MinValue)
    {
        base.TransitionBehaviour(fromStatus, qty);
       
        SetStateQty(OrderDetail.StateQtyCollection.QtyPurchasing, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyOnOrder, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingForParts, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyAssembling, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyPicking, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyFulfilled, OrderDetail.Qty);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingToGo, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyDelivered, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyReturned, 0);        
    }

    /// <summary>
    /// The only check is that the parent order is active. When it is not, OrderStatusNotActive has
    /// already shown the user a message by the time false comes back.
    /// </summary>
    public override bool GuardConditionsMet(IStatus fromStatus)
    {
        if (OrderStatusNotActive())
            return false;

        return true;
    }
     
}
