/*
 * Pairs a database order record with the status context that governs its status changes, with no
 * logic of its own.
 */
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;

namespace Pelviria.Pro.WPF.ViewModels.Orders.Order
{
    public class Order : IOrder
    {
        public Order()
        {

        }

        public IXTETOR.db.Order DbOrder { get; set;  }
        public IStatusContext StatusContext { get; set; }
    }
}
