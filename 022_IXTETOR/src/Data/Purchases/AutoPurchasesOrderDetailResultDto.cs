/*
 * Pairs an order line id with a status id.
 */
namespace IXTETOR.Data.Purchases
{
    public class AutoPurchasesOrderDetailResultDto
    {
        public int OrderDetailId { get; set; }
        public int StatusId { get; set; }
    }
}
