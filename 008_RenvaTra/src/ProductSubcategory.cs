/*
 * Holds one product subcategory with its own published flag and default margin, loyalty-point and
 * weight values, and keeps its products in a set the constructor creates empty.
 */
using System;
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class ProductSubcategory
    {
        public ProductSubcategory()
        {
            Products = new HashSet<Product>();
        }
        public int SubCategoryId { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// CategoryId is nullable, and unlike ProductCategory this class has no reference property
        /// to a category object.
        /// </summary>
        public Nullable<int> CategoryId { get; set; }
        public Nullable<bool> Published { get; set; }
        public Nullable<double> DefaultRetailMargin { get; set; }
        public Nullable<double> DefaultTradeMargin { get; set; }
        public Nullable<int> DefaultLoyaltyPoints { get; set; }
        public Nullable<double> DefaultWeight { get; set; }
        public int CategoryTypeId { get; set; }

        public virtual ICollection<Product> Products { get; set; }
    }
}
