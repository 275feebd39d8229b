/*
 * Holds one named set of import options: default ids for supplier, category, subcategory,
 * manufacturer and tax code, a default cost price, and flags for overwriting stock, filtering
 * rows, stripping quotes and auto-adding new suppliers, categories, subcategories, manufacturers
 * and locations. Its column mappings sit in a set that starts empty.
 */
using System;
using System.Collections.Generic;

namespace RenvaTra
{
    public partial class ProductImporterSetting
    {
        /// <summary>
        /// Creating the mapping set here lets callers add mappings to a new setting without
        /// checking for null first.
        /// </summary>
        public ProductImporterSetting()
        {
            ProductImportMappings = new HashSet<ProductImportMapping>();
        }
        public int ProductImporterSettingsId { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// Each default may be null; nothing in this class supplies a value when it is.
        /// </summary>
        public Nullable<int> DefaultSupplier { get; set; }
        public Nullable<int> DefaultCategory { get; set; }
        public Nullable<int> DefaultSubcategory { get; set; }
        public Nullable<int> DefaultManufacturer { get; set; }
        public Nullable<int> DefaultTaxCode { get; set; }
        /// <summary>
        /// Every flag below is a nullable bool, so it can be true, false or null, and code reading
        /// them must choose how to treat null.
        /// </summary>
        public Nullable<bool> OverwriteStockLevels { get; set; }
        public Nullable<bool> OnlyImportIfSKUMatchFound { get; set; }
        public Nullable<bool> RemoveQuotesFromDescriptions { get; set; }
        public Nullable<bool> RemoveRowsWithNoCostPrice { get; set; }
        public Nullable<bool> RemoveRowsWithNoMfrSKU { get; set; }
        public Nullable<bool> RemoveRowsWithNoSupplierSKU { get; set; }
        public Nullable<bool> AutoImportNewSuppliers { get; set; }
        public Nullable<bool> AutoImportNewCategories { get; set; }
        public Nullable<bool> AutoImportNewSubCategories { get; set; }
        public Nullable<bool> AutoImportNewManufacturers { get; set; }
        public Nullable<bool> AutoImportNewLocations { get; set; }
        public Nullable<double> DefaultCostPrice { get; set; }
        public Nullable<bool> AllowZeroPrice { get; set; }

        public virtual ICollection<ProductImportMapping> ProductImportMappings { get; set; }
    }
}
