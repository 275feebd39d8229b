/*
 * Holds one statement reconciliation of a payment account: its statement date, opening and closing
 * balances, whether it is complete, comments, and the ids of two linked payments for interest and
 * bank fees.
 */
using System;

namespace RenvaTra
{
    public partial class Reconciliation
    {
        public int ReconciliationId { get; set; }
        public Nullable<int> PaymentAccountId { get; set; }
        public Nullable<System.DateTime> StatementDate { get; set; }
        public Nullable<decimal> BeginningBalance { get; set; }
        public Nullable<decimal> EndingBalance { get; set; }
        public Nullable<bool> ReconciliationComplete { get; set; }
        public string Comments { get; set; }
        public Nullable<int> InterestPaymentId { get; set; }
        public Nullable<int> BankFeesPaymentId { get; set; }
    }
}
