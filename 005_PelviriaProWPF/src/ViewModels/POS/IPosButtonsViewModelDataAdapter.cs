/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, accepting base-type adapters.
 */
namespace Pelviria.Pro.WPF.ViewModels.POS
{
    public interface IPosButtonsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
