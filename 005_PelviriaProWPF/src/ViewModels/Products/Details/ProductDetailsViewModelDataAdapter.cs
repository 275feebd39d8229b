/*
 * Maps a product's general details between the Product entity and the details view model, and
 * supplies the view model's lookup lists. LoadLookupData has to run before LoadDataFromModel,
 * which selects items from the manufacturer, category and supplier lists. A product with SKU 0 is
 * treated as new and gets the first item of each list; any other product gets the item whose id
 * matches its stored id. Saving copies each selection's id and the text and publish values back
 * onto the Product.
 */
using System.Linq;
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Threading;

namespace Pelviria.Pro.WPF.ViewModels.Products.Details
{
    public class ProductDetailsViewModelDataAdapter : IProductDetailsViewModelDataAdapter<ProductDetailsViewModel>
    {
        private readonly IManufacturersDynamic _manufacturersDynamic;
        private readonly IProductsDynamic _productsDynamic;
        private readonly ISuppliers _suppliers;

        public ProductDetailsViewModelDataAdapter(IManufacturersDynamic manufacturersDynamic, IProductsDynamic productsDynamic, ISuppliers suppliers)
        {
            _manufacturersDynamic = manufacturersDynamic;
            _productsDynamic = productsDynamic;
            _suppliers = suppliers;
        }

        public void LoadDataFromModel(ProductDetailsViewModel viewModel)
        {
            viewModel.Description = viewModel.Product.Description;
            if (IsNewProduct(viewModel))
            {
                viewModel.SelectedManufacturer = viewModel.Manufacturers.FirstOrDefault();
                // Setting the category makes the view model fetch that category's subcategories,
                // which the next line searches.
                viewModel.SelectedCategory = viewModel.Categories.FirstOrDefault();               
                // That list is already limited to the selected category, so this takes its first
                // subcategory when there is one.
                viewModel.SelectedSubcategory = viewModel.Subcategories?.FirstOrDefault(x => x.CategoryId == viewModel.SelectedCategory.CategoryId);
                viewModel.SelectedSupplier = viewModel.Suppliers.FirstOrDefault();
                
            }
            else
            {
                viewModel.SelectedManufacturer = viewModel.Manufacturers.FirstOrDefault(x => x.ManufacturerId == viewModel.Product.ManufacturerId);
                // The category is set before the subcategory because the category setter replaces
                // the subcategory list and clears the selection.
                viewModel.SelectedCategory = viewModel.Categories.FirstOrDefault(x => x.CategoryId == viewModel.Product.CategoryId);
                viewModel.SelectedSubcategory = viewModel.Subcategories?.FirstOrDefault(x => x.SubCategoryId == viewModel.Product.SubcategoryId);
                viewModel.SelectedSupplier = viewModel.Suppliers.FirstOrDefault(x => x.SupplierId == viewModel.Product.SupplierId);
            }
            viewModel.SupplierStockNo = viewModel.Product.SupplierStockCode;
            viewModel.OurStockCode = viewModel.Product.OurStockCode;
            viewModel.ManuStockCode = viewModel.Product.ManufacturerStockCode;
            viewModel.EANNo = viewModel.Product.EANCode;
            viewModel.Publish = viewModel.Product.Published.GetValueOrDefault(); // if blank, we default to false, regardless of whether it is a new product or not            
        }

        public void SaveDataToModel(ProductDetailsViewModel viewModel)
        {
            viewModel.Product.Description = viewModel.Description;
            // Each selection is dereferenced here, so manufacturer, category, subcategory and
            // supplier all have to be selected before saving.
            viewModel.Product.ManufacturerId = viewModel.SelectedManufacturer.ManufacturerId;
            viewModel.Product.CategoryId = viewModel.SelectedCategory.CategoryId;
            viewModel.Product.SubcategoryId = viewModel.SelectedSubcategory.SubCategoryId;
            viewModel.Product.SupplierId = viewModel.SelectedSupplier.SupplierId;
            viewModel.Product.SupplierStockCode = viewModel.SupplierStockNo;
            viewModel.Product.OurStockCode = viewModel.OurStockCode;
            viewModel.Product.ManufacturerStockCode = viewModel.ManuStockCode;
            viewModel.Product.EANCode = viewModel.EANNo;
            viewModel.Product.Published = viewModel.Publish;  
        }

        public void LoadLookupData(ProductDetailsViewModel viewModel)
        {
            viewModel.Manufacturers = new ObservableCollection<Manufacturer>(_manufacturersDynamic.GetManufacturers());
            viewModel.Categories = new ObservableCollection<ProductCategory>(_productsDynamic.GetCategories());
            viewModel.Suppliers = new ObservableCollection<Supplier>(_suppliers.SuppliersList());
        }

        public List<ProductSubcategory> GetSubcategories(int? parentCategoryId)
        {
            // With no parent category, for example after the selection is cleared, an empty list
            // is returned without calling the data layer.
            if (!parentCategoryId.HasValue)
            {
                return new List<ProductSubcategory>();
            }
            return _productsDynamic.GetSubcategories(parentCategoryId.Value);
        }

        public Manufacturer GetManufacturerById(int id)
        {
            return _manufacturersDynamic.GetManufacturerById(id);
        }

        private bool IsNewProduct(ProductDetailsViewModel viewModel)
        {
            // An SKU of 0 is what this adapter treats as a new product.
            return viewModel.Product.SKU == 0;
        }

        /// <summary>
        /// These interface members do nothing for this view model.
        /// </summary>
        public void LoadDataFromModel(ProductDetailsViewModel viewModel, CancellationToken cancellationToken)
        {
        }

        public void LoadRecordData(ProductDetailsViewModel viewModel)
        {
        }
    }
}
