/*
 * Describes one user account: name, password, active flag, last logon, email and cloud access
 * settings. It also holds the user's permissions, suppressed dialogues, list view columns, job
 * hours, assigned purchases and orders.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    
    public class User
    {
        public User()
        {
            this.UsersDialoguesDoNotPrompt = new HashSet<UsersDialoguesDoNotPrompt>();
            this.Permissions = new HashSet<Permission>();
            // Orders are kept in two separate collections, RaisedOrders and AssignedOrders, and
            // every collection starts empty.
            this.AssignedPurchases = new HashSet<Purchase>();
            this.RaisedOrders = new HashSet<Order>();
            this.ListViewUsersColumns = new HashSet<ListViewUsersColumn>();
            this.JobHours = new HashSet<JobHours>();
            this.AssignedOrders = new HashSet<Order>();
        }
    
        public int UserId { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        /// <summary>
        /// Active is nullable, so a user can have no active value stored at all.
        /// </summary>
        public Nullable<bool> Active { get; set; }
        /// <summary>
        /// LastLogon is null whenever no logon time has been stored.
        /// </summary>
        public Nullable<System.DateTime> LastLogon { get; set; }
        public string Email { get; set; }
        public Nullable<bool> ReceiveAllInternalNotes { get; set; }
        public string PelviriaCloudEmailAddress { get; set; }
        /// <summary>
        /// Cloud access has its own nullable flag, email address and password, separate from the
        /// local UserName and Password.
        /// </summary>
        public Nullable<bool> AllowPelviriaCloudAccess { get; set; }
        public string PelviriaCloudPassword { get; set; }
    
        public virtual ICollection<UsersDialoguesDoNotPrompt> UsersDialoguesDoNotPrompt { get; set; }
        public virtual ICollection<Permission> Permissions { get; set; }
        public virtual ICollection<Purchase> AssignedPurchases { get; set; }
        public virtual ICollection<Order> RaisedOrders { get; set; }
        public virtual ICollection<ListViewUsersColumn> ListViewUsersColumns { get; set; }
        public virtual ICollection<JobHours> JobHours { get; set; }
        public virtual ICollection<Order> AssignedOrders { get; set; }
    }
}
