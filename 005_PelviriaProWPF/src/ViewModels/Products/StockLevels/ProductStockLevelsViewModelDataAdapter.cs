/*
 * Moves stock-level data between a Product and a ProductStockLevelsViewModel. LoadLookupData fills
 * Locations and must run before LoadDataFromModel, which looks the product's location up in that
 * list. LoadDataFromModel sets the shared stock-control flags from configuration for a new product
 * or from the product otherwise, and marks the view model initialised last. SaveDataToModel parses
 * the whole-number text fields back into the product.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products.StockLevels
{
    public class ProductStockLevelsViewModelDataAdapter : IProductStockLevelsViewModelDataAdapter<ProductStockLevelsViewModel>,
        IViewModelDataAdapter<ProductStockLevelsViewModel>
    {
        private readonly IProductsDynamic _productsDynamic;
        private readonly IConfigDynamic _config;

        public ProductStockLevelsViewModelDataAdapter(IProductsDynamic productsDynamic, IConfigDynamic config)
        {
            _productsDynamic = productsDynamic;
            _config = config;
        }

        public void LoadDataFromModel(ProductStockLevelsViewModel viewModel)
        {
            // Set before StockLevel because the StockLevel setter uses it to build the
            // allocated/free text.
            viewModel.AllocatedQty = _productsDynamic.StockQtyAllocatedToOrders(viewModel.Product.SKU);
            // IsInitialised is still false at this point, so setting the stock level does not
            // stamp a stock check date.
            viewModel.StockLevel = viewModel.Product.StockLevel.ToString();
            viewModel.SelectedLocation =
                viewModel.Locations.FirstOrDefault(x => x.LocationId == viewModel.Product.LocationId);

            // A product with SKU 0 counts as new: stock control is switched on and auto-purchase
            // follows the purchasing setting. For an existing product, null flags read as false.
            if (IsNewProduct(viewModel))
            {
                viewModel.AssembliesStockControlSharedViewModel.StockControlEnabled = true;
                viewModel.AssembliesStockControlSharedViewModel.AutoPurchase =
                    _config.PurchasingIsAutoPurchaseEnabled;
            }
            else
            {
                viewModel.AssembliesStockControlSharedViewModel.StockControlEnabled =
                    viewModel.Product.Allocatable.GetValueOrDefault();
                viewModel.AssembliesStockControlSharedViewModel.AutoPurchase =
                    viewModel.Product.AutoPurchase.GetValueOrDefault();
            }

            viewModel.ReorderWhenLow = viewModel.Product.ReorderWhenLow;
            // Null minimum-stock and reorder quantities are shown as 0.
            viewModel.LowStockLevel = viewModel.Product.MinStockLevel.GetValueOrDefault().ToString();
            viewModel.AmountToReorder = viewModel.Product.ReorderQty.GetValueOrDefault().ToString();
            viewModel.AutomaticDiscontinue = viewModel.Product.DiscontinueWhenDepleted.GetValueOrDefault();
            viewModel.Discontinued = viewModel.Product.Discontinued.GetValueOrDefault();
            viewModel.LastStockCheckDate = viewModel.Product.LastStockCheckDate;

            // The LastStockCheckDate setter leaves the text unset when both the old and new dates
            // are null, so Never is written here.
            if (viewModel.LastStockCheckDate == null)
            {
                viewModel.LastStockCheckDateString = "Last Stock Check: Never";
            }

            // Set last so that only later edits to StockLevel stamp a stock check date.
            viewModel.IsInitialised = true;
        }

        public void LoadDataFromModel(ProductStockLevelsViewModel viewModel,
            System.Threading.CancellationToken cancellationToken)
        {
        }

        public void SaveDataToModel(ProductStockLevelsViewModel viewModel)
        {
            if (viewModel.Product.StockLevel != Convert.ToInt32(viewModel.StockLevel))
            {
                viewModel.Product.LastStockCheckDate = DateTime.Now;
            }

            // Convert.ToInt32 throws FormatException on text that is not a whole number and turns
            // null into 0, so the validation attributes need to pass before saving.
            viewModel.Product.StockLevel = Convert.ToInt32(viewModel.StockLevel);
            viewModel.Product.LocationId = viewModel.SelectedLocation?.LocationId;
            viewModel.Product.Allocatable = viewModel.AssembliesStockControlSharedViewModel.StockControlEnabled;
            viewModel.Product.ReorderWhenLow = viewModel.ReorderWhenLow;
            viewModel.Product.MinStockLevel = Convert.ToInt32(viewModel.LowStockLevel);
            viewModel.Product.ReorderQty = Convert.ToInt32(viewModel.AmountToReorder);
            viewModel.Product.DiscontinueWhenDepleted = viewModel.AutomaticDiscontinue;
            viewModel.Product.Discontinued = viewModel.Discontinued;
            viewModel.Product.AutoPurchase = viewModel.AssembliesStockControlSharedViewModel.AutoPurchase;
            // The stored date comes from the view model; any StockLevel edit made after load has
            // already set it to the current time through SetLastStockCheckDate.
            viewModel.Product.LastStockCheckDate = viewModel.LastStockCheckDate;
        }

        public void LoadLookupData(ProductStockLevelsViewModel viewModel)
        {
            // Locations is replaced with a new collection built from GetProductLocations.
            viewModel.Locations = new ObservableCollection<IXTETOR.db.ProductLocation>(_productsDynamic.GetProductLocations());
        }

        public void LoadRecordData(ProductStockLevelsViewModel viewModel)
        {
        }

        private bool IsNewProduct(ProductStockLevelsViewModel viewModel)
        {
            return viewModel.Product.SKU == 0;
        }
    }
}
