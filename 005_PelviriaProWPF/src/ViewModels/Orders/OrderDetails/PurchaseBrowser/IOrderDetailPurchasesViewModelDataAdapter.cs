/*
 * Adds no members to IViewModelDataAdapter; contravariant T lets base-type adapters serve.
 */
namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.PurchaseBrowser
{
    public interface IOrderDetailPurchasesViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
    }
}
