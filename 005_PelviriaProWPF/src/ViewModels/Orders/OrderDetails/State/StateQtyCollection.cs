/*
 * Holds the per-status quantity buckets of one order detail line and exposes one command per
 * status transition. Each transition handler defaults to the whole source bucket's quantity, or
 * the destination's when going backwards. When asked to decrease, it takes the amount returned by
 * the injected prompter. It then raises OnStateQtyTransitionCommand with the command, the
 * direction and the quantity. PurchasingToOnOrder and PickingToWaitingToGo move the quantity
 * between buckets themselves. DeliveredToReturned first asks the status context to make the
 * transition and stops if that fails. The other handlers do not change bucket quantities.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using Pelviria.Pro.WPF.Classes.Generic;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.WPF.Framework.Commands;
using System.Windows.Input;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State
{
    public class StateQtyCollection : IStateQtyCollection, INotifyPropertyChanged
    {
        private readonly IQtyPrompter _qtyPrompter;

        public StateQtyCollection(IQtyPrompter qtyPrompter)
        {
            _qtyPrompter = qtyPrompter;
        }
        
        /// <summary>
        /// The sender passed with this event is the transition command itself, not this collection.
        /// </summary>
        public event EventHandler<StateQtyTransitionCommandArgs> OnStateQtyTransitionCommand;
        /// <summary>
        /// Read only by DeliveredToReturned, so it must be set before that command executes.
        /// </summary>
        public IStatusContext StatusContext { get; set; }
        public IState QtyPurchasing { get; set; }
        public IState QtyOnOrder { get; set; }
        public IState QtyWaitingForParts { get; set; }
        public IState QtyPicking { get; set; }
        public IState QtyKitted { get; set; }
        public IState QtyAssembling { get; set; }
        public IState QtyWaitingToGo { get; set; }
        public IState QtyDelivered { get; set; }
        public IState QtyFulfilled { get; set; }
        public IState QtyReturned { get; set; }

        /// <summary>
        /// Builds a new list on each call, skipping null buckets, in this fixed order (Assembling
        /// before Picking, Fulfilled before Delivered). The reducer copies states in this order.
        /// </summary>
        public List<IState> GetActiveStates()
        {
            var list = new List<IState>();
            if (QtyPurchasing != null)
                list.Add(QtyPurchasing);
            if (QtyOnOrder != null)
                list.Add(QtyOnOrder);
            if (QtyWaitingForParts != null)
                list.Add(QtyWaitingForParts);
            if (QtyAssembling != null) 
                list.Add(QtyAssembling);
            if (QtyPicking != null)
                list.Add(QtyPicking);
            if (QtyKitted != null)
                list.Add(QtyKitted);
            if (QtyWaitingToGo != null)
                list.Add(QtyWaitingToGo);
            if (QtyFulfilled != null)
                list.Add(QtyFulfilled);
            if (QtyDelivered != null)
                list.Add(QtyDelivered);
            if (QtyReturned != null)
                list.Add(QtyReturned);
            return list;
        }

        /// <summary>
        /// Sums the non-null buckets, so it is 0 when every bucket is null.
        /// </summary>
        public int GetStateQtyTotal()
        {
            var total = 0;
            foreach (var state in GetActiveStates())
            {
                total += state.Qty;
            }

            return total;
        }

        #region WaitingForPartsToAssemblingCommand
        RelayCommand<(bool, bool)> _waitingForPartsToAssemblingCommand;
        private void WaitingForPartsToAssembling((bool decreasing, bool backwards) tuple)
        {
        }
        public ICommand WaitingForPartsToAssemblingCommand =>
            _waitingForPartsToAssemblingCommand ??
            (_waitingForPartsToAssemblingCommand = new RelayCommand<(bool, bool)>(WaitingForPartsToAssembling, _ => true));

        #endregion

        #region AssemblingToPickingCommand
        /// <summary>
        /// The field has a specific command subtype, so the lazy getter below creates that subtype.
        /// </summary>
        AssemblingToPickingRelayCommand<(bool, bool)> _assemblingToPickingCommand;
        private void AssemblingToPicking((bool decreasing, bool backwards) tuple)
        {
            var (decreasing, backwards) = tuple;
            // Going backwards reads the destination bucket. For example, undoing with 4 in Picking
            // defaults to 4.
            var qty = backwards ? QtyPicking.Qty : QtyAssembling.Qty;
            // The full quantity is passed to the prompter, and whatever it returns replaces it.
            if (decreasing)
                qty = _qtyPrompter.GetQtyFromUser(qty);

            OnStateQtyTransitionCommand?.Invoke(AssemblingToPickingCommand, new StateQtyTransitionCommandArgs(AssemblingToPickingCommand, backwards, qty));
        }
        public ICommand AssemblingToPickingCommand =>
            _assemblingToPickingCommand ??
            (_assemblingToPickingCommand = new AssemblingToPickingRelayCommand<(bool, bool)>(AssemblingToPicking, _ => true));
        #endregion

        #region PickingToKittedCommand
        PickingToKittedRelayCommand<(bool, bool)> _pickingToKittedCommand;
        private void PickingToKitted((bool decreasing, bool backwards) tuple)
        {
            var (decreasing, backwards) = tuple;
            // Same pattern as AssemblingToPicking: Kitted supplies the default quantity when going
            // backwards, Picking when going forwards.
            var qty = backwards ? QtyKitted.Qty : QtyPicking.Qty;
            if (decreasing)
                qty = _qtyPrompter.GetQtyFromUser(qty);

            OnStateQtyTransitionCommand?.Invoke(PickingToKittedCommand, new StateQtyTransitionCommandArgs(PickingToKittedCommand, backwards, qty));
        }
        public ICommand PickingToKittedCommand =>
            _pickingToKittedCommand ??
            (_pickingToKittedCommand = new PickingToKittedRelayCommand<(bool, bool)>(PickingToKitted, _ => true));
        #endregion
        #region PurchasingToOnOrderCommand
        RelayCommand<(bool, bool)> _purchasingToOnOrderCommand;
        private void PurchasingToOnOrder((bool decreasing, bool backwards) tuple)
        {
            var (decreasing, backwards) = tuple;
            var qty = backwards ? QtyOnOrder.Qty : QtyPurchasing.Qty;
            if (decreasing)
                qty = _qtyPrompter.GetQtyFromUser(qty);

            // Example: Purchasing 10, OnOrder 0, forwards without decreasing gives qty 10, so
            // OnOrder becomes 10 and Purchasing 0. Backwards with OnOrder 10 and a prompted 3
            // gives OnOrder 7 and Purchasing 13. OnOrder is set first, so its OnQtyChanged fires
            // while the pair's total is briefly off by qty.
            if (backwards)
            {
                QtyOnOrder.Qty = QtyOnOrder.Qty - qty;
                QtyPurchasing.Qty = QtyPurchasing.Qty + qty;
            }
            else
            {
                QtyOnOrder.Qty = QtyOnOrder.Qty + qty;
                QtyPurchasing.Qty = QtyPurchasing.Qty - qty;
            }

            // Subscribers are notified only after both buckets have been updated.
            OnStateQtyTransitionCommand?.Invoke(PurchasingToOnOrderCommand, new StateQtyTransitionCommandArgs(PurchasingToOnOrderCommand, backwards, qty));
        }
        public ICommand PurchasingToOnOrderCommand =>
            _purchasingToOnOrderCommand ??
            (_purchasingToOnOrderCommand = new RelayCommand<(bool, bool)>(PurchasingToOnOrder, _ => true));
        #endregion

        #region OnOrderToPickingCommand
        RelayCommand<(bool, bool)> _onOrderToPickingCommand;
        private void OnOrderToPicking((bool decreasing, bool backwards) tuple)
        {
            var (decreasing, backwards) = tuple;
            var qty = backwards ? QtyPicking.Qty : QtyOnOrder.Qty;
            if (decreasing)
                qty = _qtyPrompter.GetQtyFromUser(qty);

            OnStateQtyTransitionCommand?.Invoke(OnOrderToPickingCommand, new StateQtyTransitionCommandArgs(OnOrderToPickingCommand, backwards, qty));
        }
        /// <summary>
        /// The field's declared type is RelayCommand&lt;(bool, bool)&gt;, so
        /// OnOrderToPickingRelayCommand must derive from it for this assignment to compile.
        /// </summary>
        public ICommand OnOrderToPickingCommand =>
            _onOrderToPickingCommand ??
            (_onOrderToPickingCommand = new OnOrderToPickingRelayCommand<(bool, bool)>(OnOrderToPicking, _ => true));

        #endregion

        #region PickingToWaitingToGoCommand
        RelayCommand<(bool, bool)> _pickingToWaitingToGoCommand;
        private void PickingToWaitingToGo((bool decreasing, bool backwards) tuple)
        {
            var (decreasing, backwards) = tuple;
            var qty = backwards ? QtyWaitingToGo.Qty : QtyPicking.Qty;
            if (decreasing)
                qty = _qtyPrompter.GetQtyFromUser(qty);
            // Same move as PurchasingToOnOrder, with the destination bucket WaitingToGo updated
            // before Picking.
            if (backwards)
            {
                QtyWaitingToGo.Qty -= qty;
                QtyPicking.Qty += qty;
            }
            else
            {
                QtyWaitingToGo.Qty += qty;
                QtyPicking.Qty -= qty;
            }

            OnStateQtyTransitionCommand?.Invoke(PickingToWaitingToGoCommand, new StateQtyTransitionCommandArgs(PickingToWaitingToGoCommand, backwards, qty));
        }
        public ICommand PickingToWaitingToGoCommand =>
            _pickingToWaitingToGoCommand ??
            (_pickingToWaitingToGoCommand = new RelayCommand<(bool, bool)>(PickingToWaitingToGo, _ => true));

        #endregion

        #region WaitingToGoToDeliveredCommand
        RelayCommand<(bool, bool)> _waitingToGoToDeliveredCommand;
        private void WaitingToGoToDelivered((bool decreasing, bool backwards) tuple)
        {
            var (decreasing, backwards) = tuple;
            // Only reports the transition. Delivered supplies the default quantity when going
            // backwards, WaitingToGo when going forwards.
            var qty = backwards ? QtyDelivered.Qty : QtyWaitingToGo.Qty;
            if (decreasing)
                qty = _qtyPrompter.GetQtyFromUser(qty);

            OnStateQtyTransitionCommand?.Invoke(WaitingToGoToDeliveredCommand, new StateQtyTransitionCommandArgs(WaitingToGoToDeliveredCommand, backwards, qty));
        }
        public ICommand WaitingToGoToDeliveredCommand =>
            _waitingToGoToDeliveredCommand ??
            (_waitingToGoToDeliveredCommand = new WaitingToGoToDeliveredRelayCommand<(bool, bool)>(WaitingToGoToDelivered, _ => true));

        #endregion

        #region DeliveredToReturnedCommand
        RelayCommand<(bool, bool)> _deliveredToReturnedCommand;
        private void DeliveredToReturned((bool decreasing, bool backwards) tuple)
        {
            var (decreasing, backwards) = tuple;
            // Looks up the Delivered and Returned status objects by casting the shared enum values
            // to int ids.
            var from = StatusContext.GetStatusById((int)Pelviria.Shared.Orders.OrderDetailStatus.Delivered);
            var to = StatusContext.GetStatusById((int)Pelviria.Shared.Orders.OrderDetailStatus.Returned);
            // Always uses the whole Delivered quantity. The decreasing flag and the prompter are
            // not used here.
            var qty = QtyDelivered.Qty;
            var result = from.TransitionTo(to, qty);
            // If the transition returns the Delivered status itself, the handler returns early and
            // the event is not raised.
            if (result == from) return;

            OnStateQtyTransitionCommand?.Invoke(DeliveredToReturnedCommand, new StateQtyTransitionCommandArgs(DeliveredToReturnedCommand, backwards, qty));
        }
        public ICommand DeliveredToReturnedCommand =>
            _deliveredToReturnedCommand ??
            (_deliveredToReturnedCommand = new RelayCommand<(bool, bool)>(DeliveredToReturned, _ => true));

        #endregion

        #region INotifyPropertyChanged

        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        #endregion

    }
}
