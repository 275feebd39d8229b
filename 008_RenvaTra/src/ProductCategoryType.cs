/*
 * Describes a category type by id and text and keeps its categories in a set that starts empty.
 */
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class ProductCategoryType
    {
        public ProductCategoryType()
        {
            this.ProductCategories = new HashSet<ProductCategory>();
        }

        public int ProductCategoryTypeId { get; set; }
        public string Description { get; set; }

        public virtual ICollection<ProductCategory> ProductCategories { get; set; }
    }
}
