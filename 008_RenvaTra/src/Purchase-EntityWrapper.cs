/*
 * Purchase entity holding order, delivery, invoice and payment dates, status, type and supplier
 * references, with navigation to assigned users, line details and internal notes.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    
    public partial class Purchase
    {
        public Purchase()
        {
            // Collections start as empty HashSets, so items can be added to a new purchase without
            // null checks.
            this.AssignedUsers = new HashSet<User>();
            this.PurchaseDetails = new HashSet<PurchaseDetail>();
            this.PurchaseInternalNotes = new HashSet<PurchaseInternalNote>();
        }
    
        public int PurchaseId { get; set; }
        public System.DateTime DateCreated { get; set; }
        /// <summary>
        /// Nullable dates and flags may stay unset. DateCreated and UserId are non-nullable, so
        /// they always hold a value.
        /// </summary>
        public Nullable<System.DateTime> DateOrdered { get; set; }
        public Nullable<System.DateTime> DateReceived { get; set; }
        public Nullable<System.DateTime> DateInvoiced { get; set; }
        public Nullable<System.DateTime> DateRequired { get; set; }
        public Nullable<System.DateTime> DateExpected { get; set; }
        public Nullable<System.DateTime> DatePaymentDue { get; set; }
        public Nullable<System.DateTime> DatePaid { get; set; }
        public Nullable<bool> Paid { get; set; }
        public int UserId { get; set; }
        public string Comments { get; set; }
        public Nullable<int> PurchaseStatusId { get; set; }
        /// <summary>
        /// Key values paired with the Supplier, PaymentTerm, PurchaseStatus and PurchaseType
        /// navigations below.
        /// </summary>
        public Nullable<int> SupplierId { get; set; }
        public string SupplierRef { get; set; }
        public string SupplierInvoiceNo { get; set; }
        public Nullable<int> PurchaseTypeId { get; set; }
        public Nullable<int> PaymentTermsId { get; set; }
        public string SerialNumbers { get; set; }
        public Nullable<decimal> Tax { get; set; }
        public string NotesToSupplier { get; set; }
        
        public virtual ICollection<User> AssignedUsers { get; set; }
        public virtual PaymentTerm PaymentTerm { get; set; }
        public virtual Supplier Supplier { get; set; }
        public virtual ICollection<PurchaseDetail> PurchaseDetails { get; set; }
        public virtual ICollection<PurchaseInternalNote> PurchaseInternalNotes { get; set; }
        public virtual PurchaseStatus PurchaseStatus { get; set; }
        public virtual PurchaseType PurchaseType { get; set; }
    }
}
