/*
 * Describes one supplier: its name, address, phone and fax numbers, contact details, web address,
 * account number, credit settings and notes. It links to payment terms and holds the supplier's
 * products and purchases.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    
    public class Supplier
    {
        public Supplier()
        {
            // Both collections start empty, so a new supplier has no null Products or Purchases.
            this.Products = new HashSet<Product>();
            this.Purchases = new HashSet<Purchase>();
        }
    
        public int SupplierId { get; set; }
        public string Name { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string Address3 { get; set; }
        public string Town { get; set; }
        public string County { get; set; }
        public string Postcode { get; set; }
        public string Country { get; set; }
        public string TelNo { get; set; }
        public string FaxNo { get; set; }
        public string ContactName { get; set; }
        public string ContactTel { get; set; }
        public string ContactFax { get; set; }
        public string ContactEmail { get; set; }
        public string WebAddress { get; set; }
        public string AccountNo { get; set; }
        /// <summary>
        /// CreditAccount and CreditLimit are both nullable, and nothing in this class ties the
        /// limit to the flag.
        /// </summary>
        public Nullable<bool> CreditAccount { get; set; }
        public string Notes { get; set; }
        public Nullable<decimal> CreditLimit { get; set; }
        /// <summary>
        /// PaymentTermsId is nullable, so a supplier may have no payment terms set.
        /// </summary>
        public Nullable<int> PaymentTermsId { get; set; }
    
        public virtual ICollection<Product> Products { get; set; }
        public virtual PaymentTerm PaymentTerm { get; set; }
        public virtual ICollection<Purchase> Purchases { get; set; }
    }
}
