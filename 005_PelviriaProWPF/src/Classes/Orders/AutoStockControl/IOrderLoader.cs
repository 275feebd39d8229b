/*
 * Loads an order by its number and returns it as the IOrder view-model abstraction.
 */
using Pelviria.Pro.WPF.ViewModels.Orders.Order;

namespace Pelviria.Pro.WPF.Classes.Orders.AutoStockControl
{
    public interface IOrderLoader
    {
        IOrder Load(int orderNo);
    }
}
