/*
 * Carries a signed allocation change from a reallocator order item to the handlers of its
 * allocation-changed event.
 */
using System;

namespace Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator
{
    public class OrderItemAllocationChangedEventArgs : EventArgs
    {
        public int AllocationDelta { get; set; }
        public OrderItemAllocationChangedEventArgs(int allocationDelta)
        {
            AllocationDelta = allocationDelta;
        }
    }
}
