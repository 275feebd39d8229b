/*
 * Empty subclass of StateBase; all its behavior comes from StateBase.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State
{
    public class OnOrderState : StateBase
    {
        public OnOrderState()
        {
            
        }
    }
}
