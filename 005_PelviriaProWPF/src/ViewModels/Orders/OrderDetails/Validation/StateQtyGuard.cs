/*
 * Checks a proposed move of quantity from one state to another in a ConstantTotalEditorViewModel,
 * returning false to block it. A move is refused when the source and target are the same item, or
 * when its amount exceeds the target's remaining room (MaxAmount minus Amount). In either case the
 * user is told why. The checks run in a fixed order and the first refusal ends the call, so at
 * most one message is shown.
 */
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Validation
{
    /// <summary>
    /// A result of true means none of the checks refused the move.
    /// </summary>
    public class StateQtyGuard : IStateQtyGuard
    {
        private readonly IState _state;
        private readonly IXTETOR.DAL.Interfaces.IOrdersDynamic _ordersDynamic;
        private readonly IXTETOR.DAL.Interfaces.IOrderDetailStateDynamic _orderDetailStateDynamic;
        private readonly IUserNotification _userNotification;

        public StateQtyGuard(IState state, IXTETOR.DAL.Interfaces.IOrdersDynamic ordersDynamic, IXTETOR.DAL.Interfaces.IOrderDetailStateDynamic orderDetailStateDynamic, IUserNotification userNotification)
        { 
            _state = state;
            _ordersDynamic = ordersDynamic;
            _orderDetailStateDynamic = orderDetailStateDynamic;
            _userNotification = userNotification;
        }

        public bool AllConditionsMet(ConstantTotalEditorViewModel viewModel)
        {
            // AllConditionsMet checks that the source and target states differ, then runs the
            // subtracting and adding checks.
            if (TryingToMoveQtyToSameState(viewModel)) return false;
            // Subtracting checks run before adding checks; a failure here skips the adding checks.
            if (!AllConditionsMetForSubtractingQty(viewModel)) return false;
            if (!AllConditionsMetForAddingQty(viewModel)) return false;

            return true;
        }

        private bool AllConditionsMetForSubtractingQty(ConstantTotalEditorViewModel viewModel)
        {
            if (TryingToUnreceiveItemOnCompletedOrder()) return false;
            if (TryingToUnreceiveItemThatIsNotPicking(viewModel)) return false;
            if (TryingToUnreceiveMoreThanIsAlreadyReceived(viewModel)) return false;

            return true;
        }

        private bool AllConditionsMetForAddingQty(ConstantTotalEditorViewModel viewModel)
        {
            if (TryingToReceiveItemOnCompletedOrder()) return false;
            if (TryingToReceiveMoreThanIsRequired(viewModel)) return false;

            return true;
        }

        private bool IsAddingQty(ConstantTotalEditorViewModel viewModel)
        {
            return false;
        }

        private bool TryingToMoveQtyToSameState(ConstantTotalEditorViewModel viewModel)
        {
            // Compares references, not values, so two separate objects describing the same state
            // are not caught here.
            if (object.ReferenceEquals(viewModel.SelectedFromItem, viewModel.SelectedToItem))
            {
                _userNotification.PresentInformationMessageToUser("From is same as To", "The state you are moving quantity from is the same as the state you are moving the quantity to.");
                return true;
            }

            return false;
        }

        private bool TryingToUnreceiveItemOnCompletedOrder()
        {
            return false;
        }

        private bool TryingToUnreceiveItemThatIsNotPicking(ConstantTotalEditorViewModel viewModel)
        {
            return false;
        }

        private bool TryingToUnreceiveMoreThanIsAlreadyReceived(ConstantTotalEditorViewModel viewModel)
        {
            return false;
        }

        private bool TryingToReceiveItemOnCompletedOrder()
        {
            return false;
        }

        /// <summary>
        /// The message quotes MaxAmount rather than the remaining room.
        /// </summary>
        private bool TryingToReceiveMoreThanIsRequired(ConstantTotalEditorViewModel viewModel)
        {
            // Example: MaxAmount 10 and Amount 7 leave room for 3. Moving 4 is refused and moving
            // 3 is allowed.
            if (viewModel.Amount > viewModel.SelectedToItem.MaxAmount - viewModel.SelectedToItem.Amount)
            {
                _userNotification.PresentInformationMessageToUser("Quantity Too Large", "The quantity you are trying to move is greater than is required by the order. \r\n\r\n" +
                    string.Format("The order only requires a quantity of {0} items.", viewModel.SelectedToItem.MaxAmount));

                return true;
            }

            return false;
        }
    }
}
