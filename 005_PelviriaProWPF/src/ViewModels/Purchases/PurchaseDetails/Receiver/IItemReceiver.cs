/*
 * Declares one update taking a received quantity typed as object and a purchase line.
 */
namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver
{
    public interface IItemReceiver
    {
        void Update(object receivedQty, IPurchaseDetail purchaseDetail);
    }
}
