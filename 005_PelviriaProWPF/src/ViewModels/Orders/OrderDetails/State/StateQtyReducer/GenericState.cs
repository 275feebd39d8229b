namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.StateQtyReducer
{
    internal class GenericState : StateBase
    {
        public GenericState()
        {
        }
    }
}
