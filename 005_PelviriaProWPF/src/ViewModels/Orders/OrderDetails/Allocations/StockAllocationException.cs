/*
 * Exceptions thrown by AllocationManager.Validate when an allocation is refused. Catching
 * StockAllocationException handles all three cases, while the subtypes tell apart a negative
 * amount, more than the line quantity and too little free stock.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Allocations
{
    using System;

    public class StockAllocationException : Exception
    {
        public StockAllocationException(string message) : base(message)
        {
        }
    }

    public class NotEnoughFreeStockException : StockAllocationException
    {
        public NotEnoughFreeStockException(string message) : base(message)
        {
        }
    }

    public class OverAllocationException : StockAllocationException
    {
        public OverAllocationException(string message) : base(message)
        {
        }
    }

    public class LessThanZeroException : StockAllocationException
    {
        public LessThanZeroException(string message) : base(message)
        {
        }
    }
}
