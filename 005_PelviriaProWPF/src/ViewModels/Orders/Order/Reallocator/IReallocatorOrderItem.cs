/*
 * Describes one order row shown during stock reallocation. It holds the order number, customer
 * name and comments, the original and resulting allocated quantities, the quantity to deallocate,
 * and the total free quantity required. Commands decrease or increase the row's quantity or delete
 * the row.
 */
using System.Windows.Input;

namespace Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator
{
    public interface IReallocatorOrderItem
    {
        int OrderNo { get; set; }
        string CustomerName { get; set; }
        string OrderComments { get; set; }
        int ResultantQtyAllocated { get; set; }
        int QtyToDeallocate { get; set; }
        ICommand MinusCommand { get; }
        ICommand PlusCommand { get; }
        ICommand DeleteCommand { get; }
        int TotalFreeQtyRequired { get; set; }
        int OriginalQtyAllocated { get; set; }
    }
}
