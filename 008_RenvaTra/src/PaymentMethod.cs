/*
 * Payment method entity with an optional type, an active flag and the payments made with it.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;

    public partial class PaymentMethod
    {
        public PaymentMethod()
        {
            // Starts Payments empty, so a new method can collect payments before it is ever saved.
            this.Payments = new HashSet<Payment>();
        }

        public int PaymentMethodsId { get; set; }
        public string Description { get; set; }
        public Nullable<int> PaymentMethodTypeId { get; set; }
        public Nullable<bool> Active { get; set; }

        public virtual PaymentMethodType PaymentMethodType { get; set; }
        public virtual ICollection<Payment> Payments { get; set; }
    }
}
