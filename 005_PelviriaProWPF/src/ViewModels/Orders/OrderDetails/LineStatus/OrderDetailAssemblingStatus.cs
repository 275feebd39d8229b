/*
 * Represents the 'Assembling' state of an order line in the line-status state machine. On entry,
 * TransitionBehaviour first lets the base class flip the sign of the quantity for lines coming
 * back from Returned. It then puts the whole line quantity into the Assembling bucket and zeroes
 * every other bucket it sets. GuardConditionsMet always refuses with an error dialog, so a user
 * cannot pick this status directly.
 */
using System;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.User;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;

public class OrderDetailAssemblingStatus : OrderDetailStatusBase
{
    public OrderDetailAssemblingStatus(int id, string description, int sortOrder, IOrder order, IOrderDetail orderDetail, IUserNotification userNotification, IConfigDynamic configDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user) : base(id, description, sortOrder, order, orderDetail, userNotification, configDynamic, ordersDynamic, null, user)
    {
    }

    public override void TransitionBehaviour(IStatus fromStatus, int qty = Int32.MinValue)
    {
        // This must run first because it may negate OrderDetail.Qty, and the buckets below are
        // filled from that value. For example, Qty 3 coming from Returned puts -3 into Assembling.
        base.TransitionBehaviour(fromStatus, qty);
       
        SetStateQty(OrderDetail.StateQtyCollection.QtyPurchasing, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyOnOrder, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingForParts, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyAssembling, OrderDetail.Qty);
        SetStateQty(OrderDetail.StateQtyCollection.QtyPicking, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyFulfilled, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingToGo, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyDelivered, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyReturned, 0);        
    }

    public override bool GuardConditionsMet(IStatus fromStatus)
    {
            
        if (CanTransitionToAssembling() == false)
            return false;            

        return true;
    }
      
    /// <summary>
    /// This shows the error and returns false every time, so there is no state in which it passes.
    /// </summary>
    private bool CanTransitionToAssembling()
    {
        UserNotification.PresentErrorMessageToUser("Cannot Change Status", "You cannot set the status directly to 'Assembling'." + System.Environment.NewLine + System.Environment.NewLine + "To move items into 'Assembling' you will need to click the blue workflow arrows below.");
        return false;
    }
}
