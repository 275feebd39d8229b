/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, accepting base-type adapters.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Shipping
{
    public interface IProductShippingViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
