/*
 * A user's dated note, optionally tied to a purchase through the nullable PurchaseId.
 */
namespace RenvaTra
{
    using System;
    
    public partial class PurchaseInternalNote
    {
        public int PurchaseInternalNotesId { get; set; }
        public string Notes { get; set; }
        public int UserId { get; set; }
        public System.DateTime DateAdded { get; set; }
        public Nullable<int> PurchaseId { get; set; }
        
        public virtual Purchase Purchase { get; set; }
    }
}
