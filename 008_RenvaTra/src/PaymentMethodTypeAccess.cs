/*
 * Lookup entity for payment method types: each has a description, the payment methods of that type
 * and the till routing rows that use it, both held in sets the constructor starts empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class PaymentMethodType
    {
        public PaymentMethodType()
        {
            this.PaymentMethods = new HashSet<PaymentMethod>();
            this.TillPaymentAccountRoutings = new HashSet<TillPaymentAccountRouting>();
        }
    
        public int PaymentMethodTypeId { get; set; }
        public string Description { get; set; }
    
        public virtual ICollection<PaymentMethod> PaymentMethods { get; set; }
        public virtual ICollection<TillPaymentAccountRouting> TillPaymentAccountRoutings { get; set; }
    }
}
