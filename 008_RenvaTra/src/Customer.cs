/*
 * Holds one customer record: billing contact and address fields, a parallel set of Del-prefixed
 * delivery fields, account terms and credit settings, and references to relationship, type,
 * payment terms and orders. Nullable ids and flags let a record leave those values unset, with
 * null kept distinct from zero or false.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    
    public partial class Customer
    {
        /// <summary>
        /// Orders starts as an empty HashSet, so a new customer can have orders added or counted
        /// without a null check; the setter can still replace it.
        /// </summary>
        public Customer()
        {
            this.Orders = new HashSet<Order>();
        }
    
        public int CustomerId { get; set; }
        /// <summary>
        /// CustomerNo is nullable and separate from CustomerId, so a record may exist with no
        /// number assigned.
        /// </summary>
        public Nullable<int> CustomerNo { get; set; }
        public string Title { get; set; }
        public string FirstName { get; set; }
        public string Surname { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string Address3 { get; set; }
        public string Town { get; set; }
        public string County { get; set; }
        public string Postcode { get; set; }
        public string Country { get; set; }
        public string WorkTel { get; set; }
        public string HomeTel { get; set; }
        public string MobileTel { get; set; }
        public string OtherTel { get; set; }
        public string Fax { get; set; }
        public string Email { get; set; }
        public string Notes { get; set; }
        public Nullable<bool> SubscribeToNewsletter { get; set; }
        public string JobTitle { get; set; }
        public string Department { get; set; }
        public string Company { get; set; }
        /// <summary>
        /// The Del fields hold a second address and contact alongside the main ones; nothing here
        /// fills them from the main fields.
        /// </summary>
        public string DelAddress1 { get; set; }
        public string DelAddress2 { get; set; }
        public string DelAddress3 { get; set; }
        public string DelTown { get; set; }
        public string DelCounty { get; set; }
        public string DelPostcode { get; set; }
        public string DelTitle { get; set; }
        public string DelFirstname { get; set; }
        public string DelSurname { get; set; }
        public string DelJobTitle { get; set; }
        public string DelDepartment { get; set; }
        public string DelCompany { get; set; }
        public string DelTelephone { get; set; }
        public string DelEmail { get; set; }
        public Nullable<bool> Active { get; set; }
        public Nullable<int> DefaultPaymentTerms { get; set; }
        public Nullable<bool> TradeAccount { get; set; }
        /// <summary>
        /// CreditLimit is a nullable decimal, so an unset limit (null) is distinct from a limit of
        /// 0.
        /// </summary>
        public Nullable<decimal> CreditLimit { get; set; }
        public Nullable<int> CustomerRelationshipId { get; set; }
        public Nullable<int> CustomerTypeId { get; set; }
        public string DelCountry { get; set; }
        public string ExtCustomerId { get; set; }
        public string x_CONTACT_NAME { get; set; }
        public string x_CONTACT_FAX { get; set; }
        public string x_HISTORY { get; set; }
        public string x_PAYMENT_TERMS { get; set; }
        public string x_WEB_ADDRESS { get; set; }
        public string x_CUSTOMER_NAME { get; set; }
    
        public virtual CustomerRelationship CustomerRelationship { get; set; }
        public virtual CustomerType CustomerType { get; set; }
        public virtual PaymentTerm PaymentTerm { get; set; }
        public virtual ICollection<Order> Orders { get; set; }
    }
}
