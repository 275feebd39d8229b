/*
 * Fills the pricing view model and its shared view model from a Product, and writes the edited
 * values back. Loading treats a product with SKU zero as new and fills defaults from configuration
 * and category settings. Otherwise it takes the product's stored values, or the default assembly
 * version's pricing when the product has assemblies. Loyalty points and VAT labels are set last in
 * both cases. LoadLookupData must run before LoadDataFromModel, because both load paths pick the
 * VAT rate from VatRates.
 */
using IXTETOR.DAL.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading;
using IXTETOR;
using IXTETOR.db;
using Pelviria.Shared;

namespace Pelviria.Pro.WPF.ViewModels.Products.Pricing
{
    public class ProductPricingViewModelDataAdapter : IProductPricingViewModelDataAdapter<ProductPricingViewModel>
    {
        private readonly ITaxDynamic _taxDynamic;
        private readonly IConfigDynamic _config;
        private readonly IProductsDynamic _productsDynamic;

        public ProductPricingViewModelDataAdapter(ITaxDynamic taxDynamic, IConfigDynamic config, IProductsDynamic productsDynamic)
        {
            _taxDynamic = taxDynamic;
            _config = config;
            _productsDynamic = productsDynamic;
        }
        public void LoadDataFromModel(ProductPricingViewModel viewModel)
        {
            // Goes through the date setter, which also sets PriceCheckedToday and HasChanges.
            viewModel.PriceCheckDate = viewModel.Product.PriceChangeDate;

            if (IsNewProduct(viewModel))
            {
                InitialiseNewProduct(viewModel);
            }
            else
            {
                LoadExistingProduct(viewModel);
            }

            SetupLoyaltyPoints(viewModel);
            ConfigureVat(viewModel);
        }

        private void LoadExistingProduct(ProductPricingViewModel viewModel)
        {
            // The default assembly version must be selected before the assembly pricing below
            // reads it.
            GetAssemblyData(viewModel);

            // If the product's TaxId is not in the list, no VAT rate is selected, and
            // SaveDataToModel then keeps the product's existing TaxId.
            viewModel.SharedViewModel.SelectedVatRate = viewModel.VatRates.FirstOrDefault(x => x.TaxId == viewModel.Product.TaxId);
            // Margins come from the product and are replaced by the selected assembly version's
            // margins when the product has assemblies.
            viewModel.SharedViewModel.TradeMargin = viewModel.Product.TradeMargin.ToString();
            viewModel.SharedViewModel.RetailMargin = viewModel.Product.RetailMargin.ToString();

            if (viewModel.SharedViewModel.HasAssemblies)
            {
                // A null stored value counts as false.
                viewModel.SharedViewModel.AllAssemblyVersionsUseSameSellPrice =
                    viewModel.Product.AssemblyUseSameSellPriceAllVersions ?? false;

                UseSelectedAssemblyVersionPricing(viewModel);
            }
            else
            {
                // Without assemblies, the cost price and the original margins come from the
                // product itself.
                viewModel.SharedViewModel.CostPrice = viewModel.Product.CostPrice.ToString();
                viewModel.OriginalRetailMargin = viewModel.Product.RetailMargin;
                viewModel.OriginalTradeMargin = viewModel.Product.TradeMargin;
            }

            // Null counts as false; when all versions share one sell price, the value is then
            // forced to true.
            viewModel.SharedViewModel.CostPriceChangesSellPrice = (viewModel.Product.CostPriceChangesSellPrice == null) ? false : viewModel.Product.CostPriceChangesSellPrice.GetValueOrDefault();
            if (viewModel.SharedViewModel.AllAssemblyVersionsUseSameSellPrice)
            {
                viewModel.SharedViewModel.CostPriceChangesSellPrice = true;
            }
        }

        private void GetAssemblyData(ProductPricingViewModel viewModel)
        {
            // Matches on the product's default version id; no match leaves SelectedAssemblyVersion
            // null.
            viewModel.SharedViewModel.SelectedAssemblyVersion = viewModel.SharedViewModel.AssemblyVersions.FirstOrDefault(x => x.Id == viewModel.Product.AssemblyIdDefaultVersion);
        }

        private void InitialiseNewProduct(ProductPricingViewModel viewModel)
        {
            // New products get the VAT rate flagged as default and the configured cost-price
            // setting.
            viewModel.SharedViewModel.CostPrice = viewModel.Product.CostPrice.ToString();
            viewModel.SharedViewModel.SelectedVatRate = viewModel.VatRates.FirstOrDefault(x => x.IsDefaultTaxCode);

            viewModel.SharedViewModel.CostPriceChangesSellPrice = _config.ProductCostPriceChangesMargin;

            // Category zero means none was given: the default category, its default subcategory
            // and that subcategory's default margins are used.
            if (viewModel.InitialCategoryId == 0)
            {
                viewModel.InitialCategoryId = _productsDynamic.DefaultCategoryId();
                viewModel.InitialSubcategoryId = _productsDynamic.DefaultSubCategoryId(viewModel.InitialCategoryId);
                viewModel.SharedViewModel.TradeMargin = _productsDynamic.DefaultTradeMargin(viewModel.InitialSubcategoryId).ToString();
                viewModel.SharedViewModel.RetailMargin = _productsDynamic.DefaultRetailMargin(viewModel.InitialSubcategoryId).ToString();
            }
            else
            {
                // With a category but no subcategory, the category's default subcategory is used.
                // Example: category 5 with subcategory 0 takes DefaultSubCategoryId(5) and then
                // that subcategory's default margins.
                if (viewModel.InitialSubcategoryId == 0)
                {
                    viewModel.InitialSubcategoryId = _productsDynamic.DefaultSubCategoryId(viewModel.InitialCategoryId);
                }

                viewModel.SharedViewModel.TradeMargin = _productsDynamic.DefaultTradeMargin(viewModel.InitialSubcategoryId).ToString();
                viewModel.SharedViewModel.RetailMargin = _productsDynamic.DefaultRetailMargin(viewModel.InitialSubcategoryId).ToString();
            }
        }

        private void UseSelectedAssemblyVersionPricing(ProductPricingViewModel viewModel)
        {
            viewModel.SharedViewModel.CostPrice = viewModel.SharedViewModel.SelectedAssemblyVersion.CostPrice.ToString();
            // Records the version's margins as the original values, converted to double.
            viewModel.OriginalRetailMargin = (double)viewModel.SharedViewModel.SelectedAssemblyVersion.RetailMargin;
            viewModel.OriginalTradeMargin = (double)viewModel.SharedViewModel.SelectedAssemblyVersion.TradeMargin;
            viewModel.SharedViewModel.TradeMargin = viewModel.SharedViewModel.SelectedAssemblyVersion.TradeMargin.ToString();
            viewModel.SharedViewModel.RetailMargin = viewModel.SharedViewModel.SelectedAssemblyVersion.RetailMargin.ToString();
        }

        public void LoadDataFromModel(ProductPricingViewModel viewModel, CancellationToken cancellationToken)
        {
            throw new NotImplementedException();
        }

        public void SaveDataToModel(ProductPricingViewModel viewModel)
        {
            // The cost price is written only when it differs from the parsed text; a null stored
            // cost price always compares as different, so it gets written.
            if (viewModel.Product.CostPrice != (decimal)viewModel.SharedViewModel.CostPrice.ToDoubleSafe())
            {
                viewModel.Product.CostPrice = (decimal?) viewModel.SharedViewModel.CostPrice.ToDoubleSafe();
            }
 
            // Margins are always overwritten with the parsed text.
            viewModel.Product.TradeMargin = viewModel.SharedViewModel.TradeMargin.ToDoubleSafe();
            viewModel.Product.RetailMargin = viewModel.SharedViewModel.RetailMargin.ToDoubleSafe();

            // Keeps the existing TaxId if no VAT rate is selected.
            viewModel.Product.TaxId = viewModel.SharedViewModel.SelectedVatRate?.TaxId ?? viewModel.Product.TaxId;

            // Stores the price-check date as the product's price change date, including a null
            // date.
            viewModel.Product.PriceChangeDate = viewModel.PriceCheckDate;
            viewModel.Product.LoyaltyPoints = viewModel.LoyaltyPoints.ToInteger();

            viewModel.Product.CostPriceChangesSellPrice = viewModel.SharedViewModel.CostPriceChangesSellPrice;
            viewModel.Product.AssemblyUseSameSellPriceAllVersions = viewModel.SharedViewModel.AllAssemblyVersionsUseSameSellPrice;
        }

        public void LoadLookupData(ProductPricingViewModel viewModel)
        {
            // Must run before LoadDataFromModel, which selects the VAT rate from this list.
            viewModel.VatRates = _taxDynamic.ListWithFormattedDescription();
        }

        public void LoadRecordData(ProductPricingViewModel viewModel)
        {
            throw new NotImplementedException();
        }

        private bool IsNewProduct(ProductPricingViewModel viewModel)
        {
            // A zero SKU is what sends loading down the new-product path.
            return viewModel.Product.SKU == 0;
        }

        private void ConfigureVat(ProductPricingViewModel viewModel)
        {
            viewModel.IsVatRegistered = _config.FinanceIsVatRegistered;
            // The labels add "(ex. VAT)" only when configuration reports VAT registration.
            viewModel.TradePriceLabelText = viewModel.IsVatRegistered ? "Trade Sell Price (ex. VAT)" : "Trade Sell Price";
            viewModel.RetailPriceLabelText = viewModel.IsVatRegistered ? "Retail Sell Price (ex. VAT)" : "Retail Sell Price";
        }

        private void SetupLoyaltyPoints(ProductPricingViewModel viewModel)
        {
            // Goes through the LoyaltyPoints setter, which sets HasChanges.
            viewModel.LoyaltyPoints = viewModel.Product.LoyaltyPoints.ToString();
            viewModel.LoyaltyPointsEnabled = _config.FinanceLoyaltyPointsEnabled;
        }
    }
}
