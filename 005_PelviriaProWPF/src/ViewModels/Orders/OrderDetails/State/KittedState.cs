/*
 * Empty subclass of StateBase; all its behavior comes from StateBase.
 */
using System.Runtime.CompilerServices;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State
{
    public class KittedState : StateBase
    {

        public KittedState()
        {

        }
    }
}
