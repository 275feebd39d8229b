/*
 * Wraps RelayCommand<T> and adds no behavior of its own. Both constructors forward the execute
 * action, and the canExecute predicate when supplied, unchanged to the base.
 */
using System;
using Pelviria.WPF.Framework.Commands;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State
{
    public class WaitingToGoToDeliveredRelayCommand<T> : RelayCommand<T>
    {
        public WaitingToGoToDeliveredRelayCommand(Action<T> execute) : base(
            execute)
        {
            
        }

        public WaitingToGoToDeliveredRelayCommand(Action<T> execute, Predicate<T> canExecute) : base(execute,
            canExecute)
        {
            
        }
    }
}
