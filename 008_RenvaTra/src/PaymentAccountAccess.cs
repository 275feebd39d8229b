/*
 * Entity for a payment account with a description, active flag, optional type and opening balance,
 * linked to its human-readable type, its payments, the computers using it as till float or till
 * destination account, and its till routing rows.
 */
using System;
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class PaymentAccount
    {
        public PaymentAccount()
        {
            // All four collections start as empty sets so a new account can have related rows
            // attached before saving.
            this.Payments = new HashSet<Payment>();
            this.TillFloatAccountComputers = new HashSet<Computer>();
            this.TillDestinationAccountComputers = new HashSet<Computer>();
            this.TillPaymentAccountRoutings = new HashSet<TillPaymentAccountRouting>();
        }
    
        public int PaymentAccountId { get; set; }
        public string Description { get; set; }
        public bool Active { get; set; }
        public Nullable<int> AccountType { get; set; }
        public Nullable<decimal> OpeningBalance { get; set; }
    
        public virtual PaymentAccountHumanType PaymentAccountHumanType { get; set; }
        public virtual ICollection<Payment> Payments { get; set; }
        public virtual ICollection<Computer> TillFloatAccountComputers { get; set; }
        public virtual ICollection<Computer> TillDestinationAccountComputers { get; set; }
        public virtual ICollection<TillPaymentAccountRouting> TillPaymentAccountRoutings { get; set; }
    }
}
