/*
 * A StateBase subtype that adds no members or behaviour of its own.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State
{
    public class ReturnedState : StateBase
    {
        public ReturnedState()
        {
        }
    }
}
