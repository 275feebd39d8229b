/*
 * Represents the 'Picking' state of an order line. On entry it moves the whole quantity into
 * Picking, gives delivered stock back through StockController, and raises the allocation by
 * whatever was still in Purchasing or On Order as those units move into Picking. The guard refuses
 * in three cases: the order is inactive, auto-purchasing still has items in Purchasing or On
 * Order, or an assembly line has items in Assembling or Waiting for Parts. Each refusal shows its
 * own message.
 */
using System;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.User;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;

public class OrderDetailPickingStatus : OrderDetailStatusBase
{
    public OrderDetailPickingStatus(int id, string description, int sortOrder, IOrder order, IOrderDetail orderDetail, IUserNotification userNotification, IConfigDynamic configDynamic, IProductsDynamic productsDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user) : base(id, description, sortOrder, order, orderDetail, userNotification, configDynamic, ordersDynamic, productsDynamic, user)
    {
    }

    public override void TransitionBehaviour(IStatus fromStatus, int qty = Int32.MinValue)
    {
        base.TransitionBehaviour(fromStatus, qty);

        // When moved forwards, destination types will de deleted, so we need to know when may were delivered in order to subtract it from supply

        var targetDeliveredInProgressCount = OrderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0;

        // These are read before the buckets are zeroed below, and they are added to the allocation
        // afterwards.
        var purchasingCount = OrderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0;
        var onOrderCount = OrderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0;

        SetStateQty(OrderDetail.StateQtyCollection.QtyPurchasing, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyOnOrder, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingForParts, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyAssembling, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyPicking, OrderDetail.Qty);
        SetStateQty(OrderDetail.StateQtyCollection.QtyFulfilled, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingToGo, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyDelivered, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyReturned, 0);

        // This passes true, where the On Order, Purchasing and Waiting to Go states pass false for
        // the same reversal.
        StockController.AdjustDeliveredQty(OrderDetail, targetDeliveredInProgressCount * -1, true);
        // Positive amounts raise the allocation. For example, Allocated 1 with Purchasing 2 and On
        // Order 1 becomes 3, then 4.
        AdjustAllocation(purchasingCount);
        AdjustAllocation(onOrderCount);
    }    

    public override bool GuardConditionsMet(IStatus fromStatus)
    {
        if (OrderStatusNotActive())
            return false;

        if (AutoPurchasingConflict())
            return false;

        // IsAssembly is tested here as well, so non-assembly lines never reach the check below.
        if (OrderDetail.IsAssembly == true && IsAssemblingOrWaitingForParts())
            return false;

        return true;
    }

    private bool IsAssemblingOrWaitingForParts()
    {
        if (OrderDetail.IsAssembly == false)
            return true;
       
        var assemblingCount = OrderDetail.StateQtyCollection.QtyAssembling.Qty;
        var waitingForPartsCount = OrderDetail.StateQtyCollection.QtyWaitingForParts.Qty;

        // Any unit still in Assembling or Waiting for Parts blocks the whole move. For example,
        // Assembling 1 and Waiting for Parts 0 sum to 1, so the move is refused.
        if (assemblingCount + waitingForPartsCount > 0)
        {
            UserNotification.PresentErrorMessageToUser("Cannot Pick All Items", "You cannot set the status to 'Picking' if items are 'Waiting for Parts' or are 'Assembling'." + System.Environment.NewLine + System.Environment.NewLine + "To move items from 'Assembling' to 'Picking' click the blue arrow between 'Assembling' and 'Picking' below.");
            return true;
        }

        return false;
    }


    private bool AutoPurchasingConflict()
    {
        // Both conditions must hold to refuse. A line without auto-purchasing, or one with nothing
        // in Purchasing or On Order, passes.
        if (OrderDetail.IsAutoPurchaseEnabled && ItemsPurchasing())
        {
            UserNotification.PresentInformationMessageToUser("Auto Purchasing Conflict", "You cannot set the status to Picking if Auto-Purchasing is enabled for this item and there are items still Purchasing or On Order.\r\n\r\nYou can change the status of the purchase by editing the purchase that this item is on.");
            return true;
        }
        return false;
    }

    private bool ItemsPurchasing()
    {
        // This tests for non-zero rather than positive, so negative counts from a returned line
        // also count as purchasing.
        if ((OrderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0) != 0)      
            return true;
        
        if ((OrderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0) != 0)
            return true;

        return false;
    }
}
