/*
 * Pairs a database order with an IStatusContext. The full IXTETOR.db.Order name is needed because,
 * inside this namespace, Order alone binds to the enclosing Orders.Order namespace before any
 * using directive is consulted.
 */
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;

namespace Pelviria.Pro.WPF.ViewModels.Orders.Order
{
    public interface IOrder
    {
        IXTETOR.db.Order DbOrder { get; set; }
        IStatusContext StatusContext { get; set; }
    }
}
