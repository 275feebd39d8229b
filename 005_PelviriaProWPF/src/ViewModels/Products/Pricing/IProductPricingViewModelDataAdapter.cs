/*
 * Adds no members to IViewModelDataAdapter; T is contravariant, so base-type adapters fit.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Pricing
{
    public interface IProductPricingViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
