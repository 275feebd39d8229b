/*
 * Entity for a permission with a mnemonic, description and category, linked to its
 * PermissionCategory and to the users holding it through a set that starts empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class Permission
    {
        public Permission()
        {
            this.Users = new HashSet<User>();
        }
    
        public int PermissionId { get; set; }
        public string Mnemonic { get; set; }
        public string Description { get; set; }
        public int CategoryId { get; set; }

        public virtual PermissionCategory PermissionCategory { get; set; }
        public virtual ICollection<User> Users { get; set; }
    }
}
