/*
 * Groups one IState per quantity bucket of a line, from purchasing through returned. Commands move
 * quantity between named pairs of buckets. GetActiveStates gives a filtered list of states and
 * GetStateQtyTotal a single sum. OnStateQtyTransitionCommand reports transition commands with
 * their arguments, with a signature that IOrderDetail.NotifyStateQtyTransitionCommand can handle.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Input;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces
{
    public interface IStateQtyCollection : INotifyPropertyChanged
    {
        IState QtyPurchasing { get; set; }
        IState QtyOnOrder { get; set; }
        IState QtyWaitingForParts { get; set; }
        IState QtyPicking { get; set; }
        IState QtyKitted { get; set; }
        IState QtyAssembling { get; set; }
        IState QtyWaitingToGo { get; set; }
        IState QtyDelivered { get; set; }
        IState QtyFulfilled { get; set; }
        IState QtyReturned { get; set; }
        /// <summary>
        /// Each command name gives its source and target bucket. No command leads out of Kitted,
        /// Fulfilled or Returned, and none leads into Purchasing, WaitingForParts or Fulfilled.
        /// </summary>
        ICommand WaitingForPartsToAssemblingCommand { get; }
        ICommand AssemblingToPickingCommand { get; }
        ICommand PickingToKittedCommand { get; }
        ICommand PurchasingToOnOrderCommand { get; }
        ICommand OnOrderToPickingCommand { get; }
        ICommand PickingToWaitingToGoCommand { get; }
        ICommand WaitingToGoToDeliveredCommand { get; }
        ICommand DeliveredToReturnedCommand { get; }
        List<IState> GetActiveStates();
        int GetStateQtyTotal();
        StatusStateMachine.IStatusContext StatusContext { get; set; }
        event EventHandler<StateQtyTransitionCommandArgs> OnStateQtyTransitionCommand;
    }
}
