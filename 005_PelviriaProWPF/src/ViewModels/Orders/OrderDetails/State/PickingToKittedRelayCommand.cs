/*
 * Wraps RelayCommand<T> and adds no behavior. Both constructors forward the execute action, and
 * the canExecute predicate when supplied, unchanged to the base class.
 */
using System;
using Pelviria.WPF.Framework.Commands;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State
{
    public class PickingToKittedRelayCommand<T> : RelayCommand<T>
    {
        public PickingToKittedRelayCommand(Action<T> execute) : base(
            execute)
        {
            
        }

        public PickingToKittedRelayCommand(Action<T> execute, Predicate<T> canExecute) : base(execute,
            canExecute)
        {
            
        }
    }
}
