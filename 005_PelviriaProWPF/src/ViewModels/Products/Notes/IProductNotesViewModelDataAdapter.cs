/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, accepting base-type adapters.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Notes
{
    public interface IProductNotesViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
