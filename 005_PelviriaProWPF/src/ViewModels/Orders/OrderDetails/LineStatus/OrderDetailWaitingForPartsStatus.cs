/*
 * Represents the 'Waiting for Parts' state of an order line. On entry it puts the full quantity
 * into Waiting for Parts, after the base class sign flip for lines leaving Returned, and zeroes
 * the other buckets set here. Delivered stock and allocation are not changed. The guard always
 * refuses with an explanatory error, so the user cannot select this status directly.
 */
using System;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.User;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;

public class OrderDetailWaitingForPartsStatus : OrderDetailStatusBase
{
    public OrderDetailWaitingForPartsStatus(int id, string description, int sortOrder, IOrder order, IOrderDetail orderDetail, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user) : base(id, description, sortOrder, order, orderDetail, userNotification, configDynamic, ordersDynamic, null, user)
    {
    }

    public override void TransitionBehaviour(IStatus fromStatus, int qty = Int32.MinValue)
    {
        // This runs first so that the quantity copied below already has its sign corrected.
        base.TransitionBehaviour(fromStatus, qty);
            
        SetStateQty(OrderDetail.StateQtyCollection.QtyPurchasing, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyOnOrder, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingForParts, OrderDetail.Qty);
        SetStateQty(OrderDetail.StateQtyCollection.QtyAssembling, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyPicking, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyFulfilled, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingToGo, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyDelivered, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyReturned, 0);        
    }

    public override bool GuardConditionsMet(IStatus fromStatus)
    {
    
        if (CanTransitionToWaitingForParts() == false)
            return false;
           
        return true;
    }
    /// <summary>
    /// This returns false on every call after showing the message, so GuardConditionsMet always
    /// returns false too.
    /// </summary>
    private bool CanTransitionToWaitingForParts()
    {
        UserNotification.PresentErrorMessageToUser("Cannot Change Status", "You cannot set the status directly to 'Waiting for Parts'." + System.Environment.NewLine + System.Environment.NewLine + "Items are automatically moved forward to 'Waiting for Parts' by the automatic stock control system." + System.Environment.NewLine + System.Environment.NewLine + "To move items back to 'Waiting for Parts' you will need to double click the Qty box that you wish to move qty from and select the desired quantity to be moved to 'Waiting for Parts'.");
        return false;
    }
    
}
