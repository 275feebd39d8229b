/*
 * Checks a move of received quantity between orders for one purchase line's order link before the
 * move is applied. The editor view model supplies the From and To items and the Amount. A move
 * whose To item is this link's order detail counts as adding; any other counts as subtracting. A
 * failing check shows an information message and returns false, and checks stop at the first
 * failure, so at most one message appears per call. The checks read the order's status and the
 * order detail's state counts from the data services.
 */
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.WPF.Framework.Notifications;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Validation
{
    public class PurchaseQtyReceivedGuard : IPurchaseQtyReceivedGuard
    {
        private readonly IPurchaseDetailDetail _purchaseDetailDetail;
        private readonly IOrdersDynamic _ordersDynamic;
        private readonly IOrderDetailStateDynamic _orderDetailStateDynamic;
        private readonly IUserNotification _userNotification;

        public PurchaseQtyReceivedGuard(IPurchaseDetailDetail purchaseDetailDetail, IOrdersDynamic ordersDynamic, IOrderDetailStateDynamic orderDetailStateDynamic, IUserNotification userNotification)
        {
            _purchaseDetailDetail = purchaseDetailDetail;
            _ordersDynamic = ordersDynamic;
            _orderDetailStateDynamic = orderDetailStateDynamic;
            _userNotification = userNotification;
        }

        public bool AllConditionsMet(ConstantTotalEditorViewModel viewModel)
        {
            // Checked first, so a same-order move is refused whether it would count as adding or
            // subtracting.
            if (TryingToMoveQtyToSameOrder(viewModel)) { return false; }

            if (IsAddingQty(viewModel))
            {
                return AllConditionsMetForAddingQty(viewModel);
            }

            return AllConditionsMetForSubtractingQty(viewModel);
        }

        private bool AllConditionsMetForSubtractingQty(ConstantTotalEditorViewModel viewModel)
        {
            if (TryingToUnreceiveItemOnCompletedOrder()) { return false; }

            if (TryingToUnreceiveItemThatIsDeliveredOrReturned(viewModel)) { return false; }

            if (TryingToUnreceiveMoreThanIsAlreadyReceived(viewModel)) { return false; }

            return true;
        }

        private bool AllConditionsMetForAddingQty(ConstantTotalEditorViewModel viewModel)
        {
            if (TryingToReceiveItemOnCompletedOrder()) { return false; }

            if (TryingToReceiveMoreThanIsRequired(viewModel)) { return false; }

            return true;
        }

        private bool IsAddingQty(ConstantTotalEditorViewModel viewModel)
        {
            // Adding means the To item's Id matches this link's OrderDetailsId.
            return viewModel.SelectedToItem.Id == _purchaseDetailDetail.OrderDetailsId;
        }

        private bool TryingToMoveQtyToSameOrder(ConstantTotalEditorViewModel viewModel)
        {
            if (viewModel.SelectedFromItem == viewModel.SelectedToItem)
            {
                _userNotification.PresentInformationMessageToUser("From is same as To",
                    "The order you are moving received items from is the same as the order you are moving the items to.");
                return true;
            }

            return false;
        }

        private bool TryingToUnreceiveItemOnCompletedOrder()
        {
            int? statusId = _ordersDynamic.GetOrder(_purchaseDetailDetail.OrderNo).StatusId;

            // The message reports a status id of 4 as a completed order. A null status passes.
            if (statusId != null && (int)statusId == 4)
            {
                _userNotification.PresentInformationMessageToUser("Order is Complete",
                    "You cannot change the quantity of an item that is received on a completed order.");
                return true;
            }

            return false;
        }

        private bool TryingToUnreceiveItemThatIsDeliveredOrReturned(ConstantTotalEditorViewModel viewModel)
        {
            // The amount may not exceed the quantity still in states other than delivered or
            // returned. For example, 2 in Picking and 1 in WaitingToGo allow at most 3.
            if (viewModel.Amount > GetStateQtyNotDeliveredOrReturned())
            {
                _userNotification.PresentInformationMessageToUser("Not Enough Quantity to Move", "There is not enough of the item on the 'From' order to move to the 'To' order.\r\n\r\n" +
                                                                                                 "Note: You cannot changed the received state of an item if it has been delivered or returned  on its related order.");
                return true;
            }

            return false;
        }

        private int GetStateQtyNotDeliveredOrReturned()
        {
            // OrderDetailId is assigned before the seven state counts are read and summed.
            _orderDetailStateDynamic.OrderDetailId = _purchaseDetailDetail.OrderDetailsId;

            return _orderDetailStateDynamic.Assembling +
                    _orderDetailStateDynamic.Fulfilled +
                    _orderDetailStateDynamic.OnOrder +
                    _orderDetailStateDynamic.Picking +
                    _orderDetailStateDynamic.Purchasing +
                    _orderDetailStateDynamic.WaitingForParts +
                    _orderDetailStateDynamic.WaitingToGo;
        }

        private bool TryingToUnreceiveMoreThanIsAlreadyReceived(ConstantTotalEditorViewModel viewModel)
        {
            // Compares against what the From item currently holds, so 5 received allows moves of
            // up to 5.
            if (viewModel.Amount > viewModel.SelectedFromItem.Amount)
            {
                _userNotification.PresentInformationMessageToUser("Not Enough Quantity to Move",
                    "The quantity you are trying to move is less than is available on the 'From' order.\r\n\r\n" +
                    $"The 'From' order only has a quantity of {viewModel.SelectedFromItem.Amount} items that have been received.");

                return true;
            }

            return false;
        }

        private bool TryingToReceiveItemOnCompletedOrder()
        {
            int? statusId = _ordersDynamic.GetOrder(_purchaseDetailDetail.OrderNo).StatusId;

            if (statusId != null && (int)statusId == 4)
            {
                _userNotification.PresentInformationMessageToUser("Order is Complete",
                    "You cannot change the quantity of an item that is received on a completed order.");

                return true;
            }

            return false;
        }

        private bool TryingToReceiveMoreThanIsRequired(ConstantTotalEditorViewModel viewModel)
        {
            // The room left on the To item is MaxAmount minus Amount. With 5 required and 3 held,
            // moving 3 is refused but moving 2 passes.
            if (viewModel.Amount > viewModel.SelectedToItem.MaxAmount -  viewModel.SelectedToItem.Amount)
            {
                _userNotification.PresentInformationMessageToUser("Quantity Too Large",
                    "The quantity you are trying to move is greater than is required by the order. \r\n\r\n" +
                    $"The order only requires a quantity of {viewModel.SelectedToItem.MaxAmount} items.");

                return true;
            }

            return false;
        }
    }
}
