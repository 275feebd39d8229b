/*
 * Entity for a customer relationship category: an id, a description and the customers assigned to
 * it.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public class CustomerRelationship
    {
        public CustomerRelationship()
        {
            Customers = new HashSet<Customer>();
        }

        public int CustomerRelationshipId { get; set; }
        public string Description { get; set; }

        public virtual ICollection<Customer> Customers { get; set; }
    }
}
