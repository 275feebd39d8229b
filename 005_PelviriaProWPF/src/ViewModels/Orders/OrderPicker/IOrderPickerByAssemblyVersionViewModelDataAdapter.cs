/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, so base-type adapters fit.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderPicker
{
    public interface IOrderPickerByAssemblyVersionViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
