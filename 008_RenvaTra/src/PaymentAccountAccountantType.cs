/*
 * Lookup entity for an accountant-facing account type, holding a description and the
 * PaymentAccountHumanType rows mapped to it in a set the constructor starts empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class PaymentAccountAccountantType
    {
        public PaymentAccountAccountantType()
        {
            this.PaymentAccountHumanTypes = new HashSet<PaymentAccountHumanType>();
        }
    
        public int AccountAccountantTypeId { get; set; }
        public string Description { get; set; }
    
        public virtual ICollection<PaymentAccountHumanType> PaymentAccountHumanTypes { get; set; }
    }
}
