/*
 * Entity for a payment term: a description, a day count and the purchases, suppliers, orders and
 * customers that refer to it, each collection starting as an empty set.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class PaymentTerm
    {
        public PaymentTerm()
        {
            this.Purchases = new HashSet<Purchase>();
            this.Suppliers = new HashSet<Supplier>();
            this.Orders = new HashSet<Order>();
            this.Customers = new HashSet<Customer>();
        }
    
        public int PaymentTermsId { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// PaymentDays is a plain int, not nullable, so every term carries a day count, zero if
        /// none is set.
        /// </summary>
        public int PaymentDays { get; set; }
    
        public virtual ICollection<Purchase> Purchases { get; set; }
        public virtual ICollection<Supplier> Suppliers { get; set; }
        public virtual ICollection<Order> Orders { get; set; }
        public virtual ICollection<Customer> Customers { get; set; }
    }
}
