/*
 * Carries one purchase linked to an order line: purchase id, supplier, comments, quantity and an
 * optional ETA.
 */
using System;

namespace IXTETOR.Data.Orders
{
    public class OrderDetailsPurchaseBrowserDto
    {
        public int PurchaseId { get; set; }
        public string Comments { get; set; }
        public string Supplier { get; set; }
        public int Qty { get; set; }
        public DateTime? Eta { get; set; }
    }
}
