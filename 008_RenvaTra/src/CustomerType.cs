/*
 * Entity for a customer type: an id, a description and the customers linked to that type.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public class CustomerType
    {
        public CustomerType()
        {
            Customers = new HashSet<Customer>();
        }

        public int CustomerTypeId { get; set; }
        public string Description { get; set; }

        public virtual ICollection<Customer> Customers { get; set; }
    }
}
