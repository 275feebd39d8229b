/*
 * Database-first Entity Framework entity for an order row: the scalar properties mirror the
 * table's columns, most of them nullable, and the virtual navigation properties link the order to
 * its status, type, payment term, raising user, customer, job hours, assigned users and detail
 * lines. The constructor fills the three collection properties with empty sets, so related rows
 * can be attached to a new order before it is saved through the Orders set of PelviriaEntities.
 */
using System;
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class Order
    {
        public Order()
        {
            // Each collection starts as an empty HashSet, so adding to JobHours, AssignedUsers or
            // OrderDetails on a freshly built order never meets a null, and adding the same object
            // twice keeps one copy.
            this.JobHours = new HashSet<JobHours>();
            this.AssignedUsers = new HashSet<User>();
            this.OrderDetails = new HashSet<OrderDetail>();
        }
    
        public int OrderNo { get; set; }
        /// <summary>
        /// Most columns are Nullable, so check HasValue before reading Value; reading Value of an
        /// empty one throws InvalidOperationException.
        /// </summary>
        public Nullable<int> CustomerId { get; set; }
        public Nullable<System.DateTime> DatePlaced { get; set; }
        public Nullable<int> StatusId { get; set; }
        public Nullable<bool> Paid { get; set; }
        public string CustomerRef { get; set; }
        public Nullable<bool> Invoiced { get; set; }
        public Nullable<System.DateTime> DateInvoiced { get; set; }
        public string Comments { get; set; }
        public Nullable<System.DateTime> DateOrdered { get; set; }
        public Nullable<System.DateTime> DatePaid { get; set; }
        public string PrivateComments { get; set; }
        public Nullable<System.DateTime> DueDate { get; set; }
        public Nullable<System.DateTime> DueTime { get; set; }
        public Nullable<bool> Scheduled { get; set; }
        public Nullable<decimal> Duration { get; set; }
        public Nullable<int> Priority { get; set; }
        public Nullable<bool> Recurring { get; set; }
        public Nullable<int> RecurrTimePeriod { get; set; }
        public Nullable<int> RaisedBy { get; set; }
        public Nullable<bool> UseTradeMargins { get; set; }
        public Nullable<bool> InterestFreeCredit { get; set; }
        public Nullable<int> AssignedTo { get; set; }
        public Nullable<System.DateTime> DueDate2 { get; set; }
        public Nullable<System.DateTime> DueTime2 { get; set; }
        public Nullable<decimal> DueDuration2 { get; set; }
        public Nullable<int> OrderTypeId { get; set; }
        public Nullable<System.DateTime> LastModified { get; set; }
        public Nullable<int> PaymentTermsId { get; set; }
        public string ExtOrderNo { get; set; }
    
        /// <summary>
        /// Being virtual lets Entity Framework substitute proxies that load the related rows on
        /// first access while the owning context is still open.
        /// </summary>
        public virtual OrderStatus OrderStatus { get; set; }
        public virtual OrderType OrderType { get; set; }
        public virtual PaymentTerm PaymentTerm { get; set; }
        public virtual User RaisedByUser { get; set; }
        public virtual Customer Customer { get; set; }
        public virtual ICollection<JobHours> JobHours { get; set; }
        public virtual ICollection<User> AssignedUsers { get; set; }
        public virtual ICollection<OrderDetail> OrderDetails { get; set; }
    }
}
