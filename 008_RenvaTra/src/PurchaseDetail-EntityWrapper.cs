/*
 * One line item of a purchase, with SKUs, quantity, price and VAT values.
 */
namespace RenvaTra
{
    using System;
    
    public partial class PurchaseDetail
    {
        public int PurchaseDetailsId { get; set; }
        /// <summary>
        /// Nullable, so a detail row may exist without a parent purchase.
        /// </summary>
        public Nullable<int> PurchaseId { get; set; }
        public string Description { get; set; }
        public string OurSku { get; set; }
        public Nullable<int> OurOrderNo { get; set; }
        public string SupplierSku { get; set; }
        public Nullable<int> Qty { get; set; }
        public Nullable<decimal> PriceEach { get; set; }
        public Nullable<double> VatRate { get; set; }
        public Nullable<int> VatId { get; set; }
        public Nullable<bool> Received { get; set; }
        
        public virtual Purchase Purchase { get; set; }
    }
}
