/*
 * Holds one product category with default margin, loyalty-point and weight values, a set of its
 * products and a reference to its category type.
 */
using System;
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class ProductCategory
    {
        /// <summary>
        /// Products starts as an empty set, so it is never null unless a caller assigns null.
        /// </summary>
        public ProductCategory()
        {
            this.Products = new HashSet<Product>();
        }
        public int CategoryId { get; set; }
        public string Description { get; set; }
        public Nullable<bool> SystemReserved { get; set; }
        public Nullable<double> DefaultRetailMargin { get; set; }
        public Nullable<double> DefaultTradeMargin { get; set; }
        public Nullable<int> DefaultLoyaltyPoints { get; set; }
        public Nullable<double> DefaultWeight { get; set; }
        public int CategoryTypeId { get; set; }

        public virtual ICollection<Product> Products { get; set; }
        public virtual ProductCategoryType ProductCategoryType { get; set; }
    }
}
