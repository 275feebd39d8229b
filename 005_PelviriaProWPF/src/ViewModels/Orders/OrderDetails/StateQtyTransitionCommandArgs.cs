/*
 * Carries a state quantity transition that OrderDetail re-raises: an untyped command, a reversal
 * flag and a quantity. Only Command is fixed at construction.
 */
using IXTETOR.db;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
{
    public class StateQtyTransitionCommandArgs : System.EventArgs
    {
        public object Command { get; }
        public bool IsReversed { get; set; }
        public int Qty { get; set; }
        public StateQtyTransitionCommandArgs(object command, bool isReversed, int qty)
        {
            this.Command = command;
            this.IsReversed = isReversed;
            Qty = qty;
        }
    }
}
