/*
 * An integer guard that also carries the order line whose quantity it checks.
 */
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Validation
{
    public interface IOrderDetailQtyGuard : IGuard<int>
    {
        IOrderDetail OrderDetail { get; set; }
    }
}
