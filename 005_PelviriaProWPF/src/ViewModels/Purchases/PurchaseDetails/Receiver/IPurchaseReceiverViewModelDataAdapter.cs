/*
 * Declares a lookup returning a list of integer SKUs for one barcode string.
 */
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver
{
    public interface IPurchaseReceiverViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        List<int> GetMatchingSkus(string barcode);
    }
}
