/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, so base-type adapters fit.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator
{
    public interface IStockReallocatorViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
