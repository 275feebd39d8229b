/*
 * Represents the 'Purchasing' state of an order line and mirrors the On Order state. On entry it
 * moves the whole quantity into Purchasing, returns delivered stock through StockController, and
 * lowers the allocation by what was in Picking or Waiting to Go. It can be chosen only on an
 * active order whose line does not use auto-purchasing.
 */
using System;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.User;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;

public class OrderDetailPurchasingStatus : OrderDetailStatusBase
{
    public OrderDetailPurchasingStatus(int id, string description, int sortOrder, IOrder order, IOrderDetail orderDetail, IUserNotification userNotification, IConfigDynamic configDynamic, IProductsDynamic productsDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user) : base(id, description, sortOrder, order, orderDetail, userNotification, configDynamic, ordersDynamic, productsDynamic, user)
    {
    }

    public override void TransitionBehaviour(IStatus fromStatus, int qty = Int32.MinValue)
    {
        base.TransitionBehaviour(fromStatus, qty);
       
        // When moved forwards, destination types will de deleted, so we need to know had many were delivered in order to subtract it from supply
        var targetDeliveredInProgressCount = OrderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0;

        // These are captured ahead of the reset below, which zeroes their buckets. A null bucket
        // counts as 0.
        var targetPickingCount = OrderDetail.StateQtyCollection.QtyPicking?.Qty ?? 0;
        var targetWaitingToGoCount = OrderDetail.StateQtyCollection.QtyWaitingToGo?.Qty ?? 0;

        SetStateQty(OrderDetail.StateQtyCollection.QtyPurchasing, OrderDetail.Qty);
        SetStateQty(OrderDetail.StateQtyCollection.QtyOnOrder, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingForParts, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyAssembling, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyPicking, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyFulfilled, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingToGo, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyDelivered, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyReturned, 0);

        // The delivered count is negated so the stock controller takes back what had been
        // delivered. For example, Delivered 4 is passed as -4.
        StockController.AdjustDeliveredQty(OrderDetail, targetDeliveredInProgressCount * -1, false);
        AdjustAllocation(targetPickingCount * -1);
        AdjustAllocation(targetWaitingToGoCount * -1);
    }
    
    public override bool GuardConditionsMet(IStatus fromStatus)
    {
        if (OrderStatusNotActive())
            return false;

        // When auto-purchasing is on, the guard refuses with a message that points the user to the
        // purchase the item is on.
        if (AutoPurchasingIsEnabled())
            return false;
        
        return true;
    }   
}
