/*
 * Describes one purchase status with its description and display order, and holds the purchases
 * that carry it.
 */
namespace RenvaTra
{
    using System.Collections.Generic;
    
    public class PurchaseStatus
    {
        public PurchaseStatus()
        {
            // The collection starts empty, so a new status never has a null Purchases.
            this.Purchases = new HashSet<Purchase>();
        }
    
        public int PurchaseStatusId { get; set; }
        public string Description { get; set; }
        public int ItemOrder { get; set; }
    
        public virtual ICollection<Purchase> Purchases { get; set; }
    }
}
