/*
 * Entities for a payment plan and its instalments. A plan is tied to an order or purchase number.
 * Each instalment points back to its plan by PaymentPlanId.
 */
using System;

namespace RenvaTra
{
    public partial class PaymentPlan
    {
        public int PaymentPlanId { get; set; }
        public int OrderOrPurchaseNo { get; set; }
    }

    public partial class Instalment
    {
        public int InstalmentId { get; set; }
        public int PaymentPlanId { get; set; }
        public string Description { get; set; }
        public Nullable<decimal> Net { get; set; }
        public Nullable<decimal> Vat { get; set; }
        public Nullable<decimal> Gross { get; set; }
        public string Comments { get; set; }
        /// <summary>
        /// Invoiced and Paid are each paired with their own date. A null flag and a null date both
        /// read as not set.
        /// </summary>
        public Nullable<bool> Invoiced { get; set; }
        public Nullable<System.DateTime> DateInvoiced { get; set; }
        public Nullable<bool> Paid { get; set; }
        public Nullable<System.DateTime> DatePaid { get; set; }
        public Nullable<int> VatReturnId { get; set; }
    }
}
