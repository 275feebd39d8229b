/*
 * Design-time subclass of the purchase details products view model. It fills PurchaseDetails with
 * two products. Only the first has related orders and is expanded, so the designer shows one
 * nested breakdown next to a plain row.
 */
using System.Collections.ObjectModel;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails;

// ReSharper disable once CheckNamespace
namespace Pelviria.Pro.WPF.DesignTimeData.Purchases
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimePurchaseDetailsProductsViewModel : PurchaseDetailsProductsViewModel
    {
        public DesignTimePurchaseDetailsProductsViewModel()
        {
            PurchaseDetails = new ObservableCollection<IPurchaseDetail>
            {
                new PurchaseDetail
                {
                    // OurSku is a string here. HasOrders and IsExpanded are both true, so the two
                    // child rows below are visible in the designer.
                    OurSku = "123456",
                    Description = "A fine product",
                    Qty = 12,
                    HasOrders = true,
                    IsExpanded = true,
                    PurchaseDetailDetails = new ObservableCollection<IPurchaseDetailDetail>
                    {
                        new PurchaseDetailDetail
                        {
                            // The two child rows cover a fully received case (1 of 1) and a partly
                            // received case (2 of 4).
                            OrderComments = "Some Comments",
                            OrderNo = 1234,
                            QtyReceived = 1,
                            QtyRequired = 1
                        },
                        new PurchaseDetailDetail
                        {
                            OrderComments = "Some More Comments",
                            OrderNo = 9876,
                            QtyReceived = 2,
                            QtyRequired = 4
                        }
                    }
                },
                new PurchaseDetail
                {
                    OurSku = "44444",
                    Description = "Another fine product",
                    Qty = 1
                }
            };
        }
    }
}
