/*
 * Data carriers for reading one purchase line: its SKUs, quantities, price, tax rate id and
 * received state. Each line has a list of linked entries giving the order, the customer and the
 * quantities required and received.
 */
using System.Collections.Generic;

namespace IXTETOR.Data.Purchases
{
    public class PurchaseDetailReadDto
    {
        public int Id { get; set; }
        public string Description { get; set; }
        public string OurSku { get; set; }
        public string SupplierSku { get; set; }
        public int Qty { get; set; }
        public int ReceivedQty { get; set; }
        public int TaxRateId { get; set; }
        public decimal PriceEach { get; set; }
        public bool IsReceived { get; set; }
        public string Comments { get; set; }
        public int SortOrder { get; set; }

        /// <summary>
        /// Each entry links this line to an order line by OrderDetailsId. The list is not created
        /// here, so it is null until assigned.
        /// </summary>
        public List<PurchaseDetailDetailsRead> OrderDetails { get; set; }
    }

    public class PurchaseDetailDetailsRead
    {
        public int OrderDetailsId { get; set; }
        public int OrderNo { get; set; }
        public string OrderComments { get; set; }
        public int QtyRequired { get; set; }
        public int QtyReceived { get; set; }
        public int StatusId { get; set; }
        public int CustomerId { get; set; }
        public string CustomerName { get; set; }
    }
}
