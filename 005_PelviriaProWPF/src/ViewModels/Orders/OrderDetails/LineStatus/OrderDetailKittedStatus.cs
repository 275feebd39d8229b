/*
 * Represents the 'Kitted' state of an order line. Its TransitionBehaviour does the same bucket
 * reset as the other line states, but it also writes the Kitted bucket, which receives the whole
 * quantity. Entry is allowed only when the parent order is active.
 */
using System;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.User;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;

public class OrderDetailKittedStatus : OrderDetailStatusBase
{
    public OrderDetailKittedStatus(int id, string description, int sortOrder, IOrder order, IOrderDetail orderDetail, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user) : base(id, description, sortOrder, order, orderDetail, userNotification, configDynamic, ordersDynamic, null, user)
    {
    }

    public override void TransitionBehaviour(IStatus fromStatus, int qty = Int32.MinValue)
    {
        // This is called before OrderDetail.Qty is read, so a line leaving Returned is already
        // negated when its quantity is copied into Kitted.
        base.TransitionBehaviour(fromStatus, qty);
           
       
        SetStateQty(OrderDetail.StateQtyCollection.QtyPurchasing, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyOnOrder, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingForParts, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyAssembling, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyPicking, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyKitted, OrderDetail.Qty);
        SetStateQty(OrderDetail.StateQtyCollection.QtyFulfilled, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingToGo, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyDelivered, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyReturned, 0);        
    }

    /// <summary>
    /// The checks run in order and stop at the first failure, so at most one message is shown per
    /// attempt.
    /// </summary>
    public override bool GuardConditionsMet(IStatus fromStatus)
    {
        if (OrderStatusNotActive())
             return false;

        if (AutoPurchasingConflict())
            return false;
               

        return true;
    }

    
    private bool AutoPurchasingConflict()
    {
        return false;
    }


    private bool ItemsPurchasing()
    {
        return (OrderDetail.StateQtyCollection.QtyPurchasing.Qty != 0 || OrderDetail.StateQtyCollection.QtyOnOrder.Qty != 0);
          
    }
}
