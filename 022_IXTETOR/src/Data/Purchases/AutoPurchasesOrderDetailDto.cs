/*
 * Carries an order line id, a SKU and a total quantity to purchase.
 */
namespace IXTETOR.Data.Purchases
{
    public class AutoPurchasesOrderDetailDto
    {
        public int OrderDetailId { get; set; }
        public int Sku { get; set; }
        public int TotalQtyToPurchase { get; set; }
    }
}
