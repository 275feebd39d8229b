/*
 * Design-time subclass of the stock reallocator view model. It lists three orders that hold
 * allocations of the product and sets the required and free quantities, so the reallocation grid
 * and its totals show in the designer.
 */
using System.Collections.ObjectModel;
using Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator;

namespace Pelviria.Pro.WPF.DesignTimeData.Orders
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeStockReallocatorViewModel : StockReallocatorViewModel
    {
        public DesignTimeStockReallocatorViewModel()
        {
            // In each item the first constructor argument equals its OriginalQtyAllocated. The two
            // delegates return fixed values, true and 14, for every item. The first item keeps its
            // 12. The others show reductions: 6 to 2, and 36 to 33.
            ReallocatorOrderItems = new ObservableCollection<IReallocatorOrderItem>
            {
                new ReallocatorOrderItem(12, () => true, () => 14)
                {
                    OrderNo = 123456,
                    CustomerName = "Joe Bloggs Inc",
                    OrderComments = "A Fine Order",
                    OriginalQtyAllocated = 12,
                    ResultantQtyAllocated = 12
                },
                new ReallocatorOrderItem(6, () => true, () => 14)
                {
                    OrderNo = 555555,
                    CustomerName = "Fred Bloggs Ltd",
                    OrderComments = "A Naff Order",
                    OriginalQtyAllocated = 6,
                    ResultantQtyAllocated = 2
                },
                new ReallocatorOrderItem(36, () => true, () => 14)
                {
                    OrderNo = 987654,
                    CustomerName = "Susan Faye",
                    OrderComments = "Lots of Things",
                    OriginalQtyAllocated = 36,
                    ResultantQtyAllocated = 33
                },
            };

            // The required quantity of 12 is larger than the 10 free.
            TotalQtyRequiredForThisOrder = 12;
            FreeQtyAvailable = 10;

        }

    }
}
