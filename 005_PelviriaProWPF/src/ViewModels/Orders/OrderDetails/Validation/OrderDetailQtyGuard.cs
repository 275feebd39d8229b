/*
 * Decides whether a line's quantity may be changed to a proposed value. OrderDetail must be set
 * first; otherwise AllConditionsMet throws NullReferenceException. Negative values and increases
 * pass at once. A reduction passes only if the amount removed fits within the quantity held in the
 * reducible states; otherwise the user sees an error and the method returns false.
 */
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.WPF.Framework.Notifications;
using System;

using IXTETOR.db;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Validation
{
    public class OrderDetailQtyGuard : IOrderDetailQtyGuard
    {
        private readonly IUserNotification _userNotification;

        public OrderDetailQtyGuard(IUserNotification userNotification)
        {
            _userNotification = userNotification;
        }

        public IOrderDetail OrderDetail { get; set; }

        /// <summary>
        /// Example: Qty 10 and reducible states totalling 5. A proposal of 4 removes 6, which is
        /// more than 5, so it is refused; a proposal of 5 removes exactly 5 and passes. A proposal
        /// equal to Qty removes 0 and passes.
        /// </summary>
        public bool AllConditionsMet(int proposedQty)
        {
            if (OrderDetail == null)
            {
                throw new NullReferenceException("OrderDetail must be instantiated before using this guard!");
            }

            if (proposedQty < 0)
            {
                return true; // ignore guard
            }

            if (proposedQty > this.OrderDetail.Qty)
            {
                return true; // ignore guard
            }

            // The removed amount is compared with the reducible total, so the quantity in states
            // outside that total can never be reduced away.
            if (OrderDetail.Qty - proposedQty > TotalStateQtyThatCanBeReduced())
            {
                _userNotification.PresentErrorMessageToUser("Cannot Reduce Qty",
                                                            "You cannot reduce the quantity of an item that has been delivered or returned." +
                                                            System.Environment.NewLine + System.Environment.NewLine +
                                                            "You will need to move the delivered or returned quantity to a different state before you can reduce the quantity of the product.");
                return false;
            }

            return true;
        }


        //
        // Returns the combined total of the following states:
        //
        //  - assembling 
        //  - kitted 
        //  - fulfilled (available for collection)  
        //  - on order 
        //  - picking 
        //  - purchasing 
        //  - waiting for parts 
        //  - waiting to go (the POST-KITTED state)
        //
        // Does not include the IN TRANSIT state 
        //
        private int TotalStateQtyThatCanBeReduced()
        {
            // A state that is absent from the collection counts as 0.
            return  (OrderDetail.StateQtyCollection.QtyAssembling?.Qty ?? 0)
                  + (OrderDetail.StateQtyCollection.QtyKitted?.Qty ?? 0)
                  + (OrderDetail.StateQtyCollection.QtyFulfilled?.Qty ?? 0)
                  + (OrderDetail.StateQtyCollection.QtyOnOrder?.Qty ?? 0)
                  + (OrderDetail.StateQtyCollection.QtyPicking?.Qty ?? 0)
                  + (OrderDetail.StateQtyCollection.QtyPurchasing?.Qty ?? 0)
                  + (OrderDetail.StateQtyCollection.QtyWaitingForParts?.Qty ?? 0)
                  + (OrderDetail.StateQtyCollection.QtyWaitingToGo?.Qty ?? 0);
        }        

        
    }
}
