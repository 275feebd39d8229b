/*
 * Lookup entity pairing a human-readable account description with an optional accountant type and
 * optional flags, and listing the payment accounts of this type in a set the constructor starts
 * empty.
 */
using System;
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class PaymentAccountHumanType
    {
        public PaymentAccountHumanType()
        {
            this.PaymentAccounts = new HashSet<PaymentAccount>();
        }
    
        public int AccountHumanTypeId { get; set; }
        public string HumanDescription { get; set; }
        public Nullable<int> AccountantAccountType { get; set; }
        public Nullable<bool> IsPhysicalAccount { get; set; }
        public Nullable<bool> ReadOnly { get; set; }
    
        public virtual PaymentAccountAccountantType PaymentAccountAccountantType { get; set; }
        public virtual ICollection<PaymentAccount> PaymentAccounts { get; set; }
    }
}
