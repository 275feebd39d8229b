/*
 * Design-time subclass of the order detail purchases view model. It only sets
 * PurchaseStatusDescription to "On Order".
 */
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.PurchaseBrowser;

// ReSharper disable once CheckNamespace
namespace Pelviria.Pro.WPF.DesignTimeData.Orders
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimeOrderDetailPurchasesViewModel : OrderDetailPurchasesViewModel
    {
        public DesignTimeOrderDetailPurchasesViewModel()
        {
            PurchaseStatusDescription = "On Order";
        }
    }
}
