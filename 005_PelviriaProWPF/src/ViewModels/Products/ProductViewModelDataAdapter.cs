/*
 * Loads, saves and inserts the Product behind a ProductViewModel, treating a SKU of 0 as a product
 * not yet in the store. Loading an existing product also keeps a JSON snapshot, which HasChanges
 * compares with a fresh serialisation. EnsureHasPrimaryKey must run before SaveDataToModel for new
 * products, since saving only updates.
 */
using IXTETOR;
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;
using Pelviria.MessageBus;

namespace Pelviria.Pro.WPF.ViewModels.Products
{
    public class ProductViewModelDataAdapter : IProductsViewModelDataAdapter<ProductViewModel>
    {
        /// <summary>
        /// The cancellation token is ignored; all three load entry points run the same
        /// LoadDataFromModel.
        /// </summary>
        public void LoadDataFromModel(ProductViewModel viewModel, System.Threading.CancellationToken cancellationToken) => LoadDataFromModel(viewModel);
        // No lookup lists to load.
        public void LoadLookupData(ProductViewModel viewModel)
        {
        }
        public void LoadRecordData(ProductViewModel viewModel) => LoadDataFromModel(viewModel);

        private readonly IProductsDynamic _productsDynamic;

        public ProductViewModelDataAdapter(IProductsDynamic productsDynamic)
        {
            _productsDynamic = productsDynamic;
        }

        public void LoadDataFromModel(ProductViewModel viewModel)
        {
            // A new product gets defaults but no snapshot, so OriginalSerialisedProduct keeps its
            // earlier value (null on a fresh view model) and HasChanges reports the product as
            // changed.
            if (IsNewProduct(viewModel.Sku))
            {
                // New Product
                viewModel.Product = new Product
                {
                    TradeMargin = 0.0,
                    RetailMargin = 0.0,
                    CostPrice = 0M,
                    StockLevel = 0,
                    Discontinued = false,
                    DiscontinueWhenDepleted = false,
                    WebInfoPresent = false,
                    PriceChangeDate = System.DateTime.Now,
                    ReorderQty = 0,
                    ReorderWhenLow = false,
                    Published = false,
                    Allocatable = false,
                    LoyaltyPoints = 0,
                    Weight = 0.0,
                    ItemTypeId = 1 // Stock Item type
                };
            }
            else
            {
                viewModel.Product = _productsDynamic.GetProductBySku(viewModel.Sku);
                // The snapshot is taken straight after the fetch, before any edits, so it is the
                // baseline for HasChanges.
                viewModel.OriginalSerialisedProduct = Helpers.SerialiseToJson(viewModel.Product);
            }
        }

        public void SaveDataToModel(ProductViewModel viewModel)
        {
            // Throws if no SKU has been assigned yet, because UpdateProduct cannot store a product
            // that was never inserted.
            if (IsNewProduct(viewModel.Sku))
                throw new System.Exception(
                    "ProductViewModelDataAdapter - Must call EnsureHasPrimaryKey() before SaveDataToModelAsync!");

            _productsDynamic.UpdateProduct(viewModel.Product);
        }

        private bool IsNewProduct(int sku)
        {
            return sku == 0;
        }

        public bool HasChanges(ProductViewModel viewModel)
        {
            var jsonCurrent = Helpers.SerialiseToJson(viewModel.Product);
            // Ordinal comparison of the serialised text: any difference counts as a change.
            // ProductInfoViewModel is checked separately and must be registered before this is
            // called.
            var productChanged = string.CompareOrdinal(viewModel.OriginalSerialisedProduct, jsonCurrent) != 0;
            var productInfoChanged = viewModel.ProductInfoViewModel.HasChanges;

            return productChanged || productInfoChanged;
        }

        public void EnsureHasPrimaryKey(ProductViewModel viewModel)
        {
            if (IsNewProduct(viewModel.Sku))
            {
                // AddProduct returns the new SKU. It is written to both Product.SKU and Sku, so
                // later IsNewProduct checks are false and saves go through UpdateProduct.
                var sku = _productsDynamic.AddProduct(viewModel.Product);
                viewModel.Product.SKU = sku;
                viewModel.Sku = sku;
            }
        }
    }
}
