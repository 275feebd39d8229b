/*
 * Supplies purchase detail view models by resolving IPurchaseDetail from the IoC container, so the
 * container's registration decides which type and lifetime each call gets.
 */
using IXTETOR.Data.Orders;
using static IXTETOR.DAL.TaxDynamic;
using Unity;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails
{
    public class PurchaseDetailFactory : IPurchaseDetailFactory
    {
        public IPurchaseDetail GetPurchaseDetail(OrderDetailRead orderDetail, bool allocatable, TaxRateWithFormattedDescription vat, decimal priceEach, decimal lineTotal, int taxCalculationMode)
        {
            return IoC.Container.Resolve<IPurchaseDetail>();
        }
    }
}
