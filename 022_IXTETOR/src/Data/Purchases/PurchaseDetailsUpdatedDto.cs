/*
 * Pairs two purchase line ids, OriginalId and NewId.
 */
namespace IXTETOR.Data.Purchases
{
    public class PurchaseDetailsUpdatedDto
    {
        public int OriginalId { get; set; }
        public int NewId { get; set; }
    }
}
