/*
 * Lookup entity for payment types, with the payments of each type held in a set the constructor
 * starts empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class PaymentType
    {
        public PaymentType()
        {
            this.Payments = new HashSet<Payment>();
        }
    
        public int PaymentTypeId { get; set; }
        public string Description { get; set; }
    
        public virtual ICollection<Payment> Payments { get; set; }
    }
}
