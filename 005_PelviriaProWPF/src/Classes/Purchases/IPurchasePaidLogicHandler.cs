/*
 * Runs paid logic for a purchase by number and returns a bool. It exposes flags for a change to
 * paid or to not paid.
 */
namespace Pelviria.Pro.WPF.Classes.Purchases
{
    public interface IPurchasePaidLogicHandler
    {
        bool DoPaidLogic(int purchaseNo);
        bool PurchaseChangedToPaid { get; set; }
        bool PurchaseChangedToNotPaid { get; set; }
    }
}
