/*
 * Offers steps to collect the user's deallocation choices for a sku and quantity given a window
 * handle, and to deallocate stock for a sku. It also carries a flag for deleted allocations and
 * runs auto stock control asynchronously.
 */
using System.Threading.Tasks;

namespace Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator
{
    public interface IStockReallocator
    {
        bool GetUserDeallocationChoices(int sku, int qty, int handle);
        void DeAllocateStock(int sku);
        bool AllocationsDeleted { get; set; }
        Task DoAutoStockControlAsync();
    }
}
