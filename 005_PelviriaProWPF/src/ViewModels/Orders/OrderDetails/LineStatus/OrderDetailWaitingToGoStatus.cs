/*
 * Represents the 'Waiting to Go' state of an order line. On entry it moves the whole quantity into
 * Waiting to Go, hands delivered stock back through StockController, and adds whatever was still
 * in Purchasing or On Order to the allocation. The guard needs an active order and a line whose
 * quantity is fully accounted for by the states allowed before Waiting to Go. That set is narrower
 * when auto-purchasing is on.
 */
using System;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.User;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;

public class OrderDetailWaitingToGoStatus : OrderDetailStatusBase
{
    /// <summary>
    /// The base class keeps its copy of this service private, so this class stores its own
    /// reference.
    /// </summary>
    readonly IProductsDynamic _productsDynamic;
    public OrderDetailWaitingToGoStatus(int id, string description, int sortOrder, IOrder order, IOrderDetail orderDetail, IUserNotification userNotification, IConfigDynamic configDynamic, IProductsDynamic productsDynamic, IOrdersDynamic ordersDynamic, IPelviriaUser user) : base(id, description, sortOrder, order, orderDetail, userNotification, configDynamic, ordersDynamic, productsDynamic, user)
    {
        _productsDynamic = productsDynamic;
    }

    public override void TransitionBehaviour(IStatus fromStatus, int qty = Int32.MinValue)
    {
        base.TransitionBehaviour(fromStatus, qty);

        // When moved forwards, destination types will de deleted, so we need to know how many were delivered in order to subtract it from supply

        var targetDeliveredInProgressCount = OrderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0;
        // These are read before the reset below zeroes them, and they feed the allocation
        // increases at the end.
        var purchasingCount = OrderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0;
        var onOrderCount = OrderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0;

        SetStateQty(OrderDetail.StateQtyCollection.QtyPurchasing, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyOnOrder, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingForParts, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyAssembling, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyPicking, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyFulfilled, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingToGo, OrderDetail.Qty);
        SetStateQty(OrderDetail.StateQtyCollection.QtyDelivered, 0);
        SetStateQty(OrderDetail.StateQtyCollection.QtyReturned, 0);
       
        StockController.AdjustDeliveredQty(OrderDetail, targetDeliveredInProgressCount * -1, false);
        // These calls are increases. For example, Allocated 0 with Purchasing 2 and On Order 3
        // becomes 2, then 5.
        AdjustAllocation(purchasingCount);
        AdjustAllocation(onOrderCount);
    }

    public override bool GuardConditionsMet(IStatus fromStatus)
    {
        if (OrderStatusNotActive())
        {
            return false;
        }

        if (AllProductsCanBeWaitingToGo() == false)
        {
            return false;
        }      

        return true;
    }

    private bool AllProductsCanBeWaitingToGo()
    {
        var purchasingCount = OrderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0;
        var onOrderPickingCount = OrderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0;
        var pickingCount = OrderDetail.StateQtyCollection.QtyPicking?.Qty ?? 0;
        var waitingToGoCount = OrderDetail.StateQtyCollection.QtyWaitingToGo?.Qty ?? 0;
        var deliveredCount = OrderDetail.StateQtyCollection.QtyDelivered?.Qty ?? 0;

        var passed = false;

        string errorMessage;

        // With auto-purchasing on, units in Purchasing and On Order do not count. For example, Qty
        // 5 with Purchasing 1 and Picking 4 fails here (4 is not 5) but passes without
        // auto-purchasing (5 equals 5).
        if (OrderDetail.IsAutoPurchaseEnabled)
        {
            passed = OrderDetail.Qty == pickingCount + waitingToGoCount + deliveredCount;
            errorMessage = "You cannot set the status to 'Waiting to Go' unless the items are  'Picking', 'Delivered' or already 'Waiting to Go'.";
        }
        else
        {
            // An exact match is required. For example, Qty 5 with Picking 3 and Delivered 2
            // passes, while Picking 3 alone fails.
            passed = OrderDetail.Qty == purchasingCount + onOrderPickingCount + pickingCount + waitingToGoCount + deliveredCount;
            errorMessage = "You cannot set the status to 'Waiting to Go' unless the items are 'Purchasing', 'On Order', 'Picking', 'Delivered' or already 'Waiting to Go'.";
        }
        
        // The message is shown here, so GuardConditionsMet only needs to return false.
        if (passed == false)
        {
            UserNotification.PresentErrorMessageToUser("Cannot Change Status", errorMessage);
        }

        return passed;
    }    
}
