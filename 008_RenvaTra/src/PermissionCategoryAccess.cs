/*
 * Groups permissions under a described category; the constructor starts the Permissions set empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class PermissionCategory
    {
        public PermissionCategory()
        {
            this.Permissions = new HashSet<Permission>();
        }
    
        public int CategoryId { get; set; }
        public string Description { get; set; }

        public virtual ICollection<Permission> Permissions { get; set; }
    }
}
