/*
 * Declares a receivable row with id, SKU, description, outstanding and received quantities, and
 * two bool flags.
 */
namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver
{
    public interface IPurchaseReceiverItem
    {
        int Id { get; set; }
        string Sku { get; set; }
        string Description { get; set; }
        int Outstanding { get; set; }
        int QtyReceived { get; set; }
        bool AllReceived { get; set; }

        bool HasChanges { get; set; }
    }
}
