/*
 * Wraps RelayCommand<T> and adds nothing. Each constructor hands the execute action, and the
 * canExecute predicate when given, directly to the base class.
 */
using System;
using Pelviria.WPF.Framework.Commands;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State
{
    public class OnOrderToPickingRelayCommand<T> : RelayCommand<T>
    {
        public OnOrderToPickingRelayCommand(Action<T> execute) : base(
            execute)
        {
            
        }

        public OnOrderToPickingRelayCommand(Action<T> execute, Predicate<T> canExecute) : base(execute,
            canExecute)
        {
            
        }
    }
}
