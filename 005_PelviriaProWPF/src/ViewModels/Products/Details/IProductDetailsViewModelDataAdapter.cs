/*
 * Declares two lookups: subcategories keyed by a nullable parent category id, and one manufacturer
 * by integer id.
 */
using IXTETOR.db;
using System.Collections.Generic;

namespace Pelviria.Pro.WPF.ViewModels.Products.Details
{
    public interface IProductDetailsViewModelDataAdapter<in T> : IViewModelDataAdapter<T>
    {
        List<ProductSubcategory> GetSubcategories(int? parentCategoryId);
        Manufacturer GetManufacturerById(int id);
    }
}
