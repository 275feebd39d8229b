/*
 * Adds no members to IViewModelDataAdapter; contravariant T lets base-type adapters serve.
 */
namespace Pelviria.Pro.WPF.ViewModels.POS
{
    public interface IPosButtonsLineItemsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
