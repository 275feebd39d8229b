/*
 * Holds one purchase type with its description and numeric code, and the purchases of that type in
 * a collection created empty on construction.
 */
namespace RenvaTra
{
    using System.Collections.Generic;
    
    public partial class PurchaseType
    {
        public PurchaseType()
        {
            this.Purchases = new HashSet<Purchase>();
        }
    
        public int PurchaseTypeId { get; set; }
        public string Description { get; set; }
        public int PurchaseTypeCode { get; set; }
    
        public virtual ICollection<Purchase> Purchases { get; set; }
    }
}
