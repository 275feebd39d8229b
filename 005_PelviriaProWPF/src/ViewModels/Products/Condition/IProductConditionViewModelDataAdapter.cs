/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, accepting base-type adapters.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Condition
{
    public interface IProductConditionViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
