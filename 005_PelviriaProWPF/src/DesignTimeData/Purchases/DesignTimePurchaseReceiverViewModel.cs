using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver;

// ReSharper disable once CheckNamespace
namespace Pelviria.Pro.WPF.DesignTimeData.Purchases
{
    // ReSharper disable once UnusedMember.Global
    public class DesignTimePurchaseReceiverViewModel : PurchaseReceiverViewModel
    {
        /// <summary>
        /// No sample data; the designer shows the receiver empty.
        /// </summary>
        public DesignTimePurchaseReceiverViewModel()
        {
        }
    }
}
