/*
 * Entity naming an e-commerce entity with a description; it and EcommerceQueue each hold a
 * collection of the other.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public class EcommerceEntityName
    {
        public EcommerceEntityName()
        {
            EcommerceQueues = new HashSet<EcommerceQueue>();
        }

        public int Id { get; set; }
        public string EntityName { get; set; }
        public string Description { get; set; }

        public virtual ICollection<EcommerceQueue> EcommerceQueues { get; set; }
    }
}
