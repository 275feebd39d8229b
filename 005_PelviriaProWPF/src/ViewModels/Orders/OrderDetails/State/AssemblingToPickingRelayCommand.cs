/*
 * Wraps RelayCommand<T> and adds no behavior. Both constructors pass the execute action, and the
 * canExecute predicate when given, straight to the base class.
 */
using System;
using Pelviria.WPF.Framework.Commands;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State
{
    public class AssemblingToPickingRelayCommand<T> : RelayCommand<T>
    {
        public AssemblingToPickingRelayCommand(Action<T> execute) : base(
            execute)
        {
            
        }

        public AssemblingToPickingRelayCommand(Action<T> execute, Predicate<T> canExecute) : base(execute,
            canExecute)
        {
            
        }
    }
}
