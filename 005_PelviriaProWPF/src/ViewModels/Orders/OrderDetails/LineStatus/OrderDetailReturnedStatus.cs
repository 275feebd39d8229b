/*
 * Status for an order line being returned. It is allowed only when the order is active, the line
 * has not yet been saved, and the user has return permission or gets supervisor approval. On
 * transition, every other state quantity is zeroed and the Returned quantity is set. When the line
 * re-enters Returned from itself, the stored quantity is adjusted instead of replaced. Allocation
 * is then reset and the user is asked whether the items go back into stock. The view factory is
 * kept only for the supervisor approval dialog.
 */
using System;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using IXTETOR.DAL.Interfaces;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.User;
using Pelviria.Pro.WPF.Views.ViewFactory;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus
{
    public class OrderDetailReturnedStatus : OrderDetailStatusBase
    {
        private readonly IViewFactory _viewFactory;

        /// <summary>
        /// Null is passed to the base in place of the products service.
        /// </summary>
        public OrderDetailReturnedStatus(int id,
            string description,
            int sortOrder,
            IOrder order,
            IOrderDetail orderDetail,
            IUserNotification userNotification,
            IConfigDynamic configDynamic,
            IOrdersDynamic ordersDynamic,
            IPelviriaUser user,
            IViewFactory viewFactory)
                : base(id,
                    description,
                    sortOrder,
                    order,
                    orderDetail,
                    userNotification,
                    configDynamic,
                    ordersDynamic,
                    null,
                    user)
        {
            _viewFactory = viewFactory;
        }

        /// <summary>
        /// The permission check comes last, so the supervisor dialog opens only for an active order
        /// and an unsaved line.
        /// </summary>
        public override bool GuardConditionsMet(IStatus fromStatus)
        {
            if (OrderStatusNotActive())
                return false;

            if (ItemHasBeenCommittedToDatabase())
                return false;

            if (!UserHasPermissionToDoReturns())
                return false;

            return true;
        }

        public override void TransitionBehaviour(IStatus fromStatus, int qty = Int32.MinValue)
        {
            SetStateQty(OrderDetail.StateQtyCollection.QtyPurchasing, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyOnOrder, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingForParts, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyAssembling, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyKitted, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyPicking, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyFulfilled, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyWaitingToGo, 0);
            SetStateQty(OrderDetail.StateQtyCollection.QtyDelivered, 0);
            
            //bug fix: b08Q3K2ALQ - adding to the qty already returned; 
            //e.g. If the user sets to 6 to returend, then changes the 6 to 4 because 2 can be re-sold, then back to Returned, 
            //the additional (previously sold) items get marked as returned as well resulting in 4 bieng added to the already return 6
            if (fromStatus == this)
            {
                // On re-entry from Returned itself, qty is subtracted from the stored returned
                // amount rather than overwriting it. For example, returned 6 and qty 2 give 4.
                var currentReturend = OrderDetail.StateQtyCollection.QtyReturned.Qty;
                SetStateQty(OrderDetail.StateQtyCollection.QtyReturned, currentReturend + (qty * -1));
            }
            else
            {
                // On first entry, the whole line quantity becomes returned, and then the base
                // InvertQuantity runs. The re-entry path skips that call.
                SetStateQty(OrderDetail.StateQtyCollection.QtyReturned, OrderDetail.Qty);
                InvertQuantity();
            }

            // Returned units hold no allocation, so allocatable lines drop back to "0".
            // Non-allocatable lines keep their Allocated text.
            if (OrderDetail.IsAllocatable)
                OrderDetail.Allocated = "0";

            // The question comes after all quantities are set. A Yes sets
            // ReturnedItemsGoBackIntoStock to true, while a No leaves the flag as it was.
            AskUserReturnToStock();
        }

        private void AskUserReturnToStock()
        {
            if (UserNotification.AskUserConfirmation("Return Items to Stock",
                    "Would you like to add the returned items back into stock?"
                    + System.Environment.NewLine
                    + System.Environment.NewLine
                    + "If the items are going straight back into stock to be re-sold choose [Yes]."
                    + System.Environment.NewLine
                    + System.Environment.NewLine
                    + "If the items are faulty and will not be going back into stock choose [No]."))

                OrderDetail.ReturnedItemsGoBackIntoStock = true;
        }

        private bool UserHasPermissionToDoReturns()
        {
            if (User.HasPermission("ALLOW_POS_USER_DO_RETURN") == false)
            {
                // Users who already hold the permission never see the dialog. Only a dialog result
                // equal to false blocks the return.
                var result = _viewFactory.CreateSupervisorApprovalView("process a return", "ALLOW_POS_USER_DO_RETURN").ShowDialog();
                if (result == false)
                    return false;
            }
            return true;
        }

        private bool ItemHasBeenCommittedToDatabase()
        {
            // A positive Id marks a line already saved to the order. Lines that have only been
            // added in this session pass.
            if (OrderDetail.Id > 0)
            {
                UserNotification.PresentInformationMessageToUser("Cannot Return Items",
                    "You cannot return an item that has been saved to the order."
                    + System.Environment.NewLine
                    + System.Environment.NewLine
                    + "You can only set an item to returned if it has been newly added to the order and you haven't clicked [OK] or [Apply] to save it.");
                return true;
            }
            return false;
        }
    }
}
