/*
 * Describes one tax code with its rate, description and default flag, and holds the products and
 * order lines that use it.
 */
namespace RenvaTra
{
    using System.Collections.Generic;
    
    public class TaxRate
    {
        public TaxRate()
        {
            this.Products = new HashSet<Product>();
            this.OrderDetails = new HashSet<OrderDetail>();
        }
    
        public int TaxId { get; set; }
        public string Code { get; set; }
        /// <summary>
        /// Rate and IsDefaultTaxCode are not nullable, so an unset rate reads as 0 and an unset
        /// flag as false.
        /// </summary>
        public double Rate { get; set; }
        public bool IsDefaultTaxCode { get; set; }
        public string TaxDescription { get; set; }
    
        public virtual ICollection<Product> Products { get; set; }
        public virtual ICollection<OrderDetail> OrderDetails { get; set; }
    }
}
