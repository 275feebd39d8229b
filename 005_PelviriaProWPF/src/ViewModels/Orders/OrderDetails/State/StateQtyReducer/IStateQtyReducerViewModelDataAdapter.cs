/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, accepting base-type adapters.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.StateQtyReducer
{
    public interface IStateQtyReducerViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
