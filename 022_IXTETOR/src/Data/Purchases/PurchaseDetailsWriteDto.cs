/*
 * Data carriers for writing a purchase. The outer object holds the purchase number, a status id,
 * its lines and any linked entries being deleted. Each line carries quantities with received
 * deltas, tax and price, and its own linked entries.
 */
using System.Collections.Generic;

namespace IXTETOR.Data.Purchases
{
    public class PurchaseDetailsWriteDto
    {
        /// <summary>
        /// Both lists start empty, so callers can add to them at once. PurchaseDetailDetails on
        /// each line has no such constructor and starts null.
        /// </summary>
        public PurchaseDetailsWriteDto()
        {
            PurchaseDetails = new List<PurchaseDetailsWrite>();
            DeletedPurchaseDetailDetails = new List<PurchaseDetailDetailsWrite>();
        }

        public int PurchaseNo { get; set; }

        public int StatusId { get; set; }
        

        public List<PurchaseDetailsWrite> PurchaseDetails { get; set; }

        public List<PurchaseDetailDetailsWrite> DeletedPurchaseDetailDetails { get; set; }
    }

    public class PurchaseDetailsWrite
    {
        public string Description { get;set; }
        public int Id { get; set; }
        public string OurSku { get; set; }
        public string SupplierSku { get; set; }
        public int Qty { get; set; }
        public int ReceivedQty { get; set; }
        public int ReceivedQtyDelta { get; set; }
        public int TaxRateId { get; set; }
        /// <summary>
        /// TaxRate is a double, while PriceEach beside it is a decimal.
        /// </summary>
        public double TaxRate { get; set; }
        public decimal PriceEach { get; set; }
        public string Comments { get; set; }
        public int SortOrder { get; set; }
        public bool IsDeleted { get; set; }

        public List<PurchaseDetailDetailsWrite> PurchaseDetailDetails { get; set; }
    }

    public class PurchaseDetailDetailsWrite
    {
        public int OrderDetailsId { get; set; }
        public int QtyToOrder { get; set; }
        public int QtyReceived { get; set; }
        /// <summary>
        /// The received quantity and its delta are sent together, so each entry carries both.
        /// </summary>
        public int QtyReceivedDelta { get; set; }
    }
}
