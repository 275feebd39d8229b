/*
 * Moves shipping data between a Product and a ProductShippingViewModel. Loading first rebuilds the
 * commodity-code and country lookup lists from the data layer, then copies the weight and notes
 * across and selects the list entries whose ids match the product. Saving parses the weight back
 * and writes the notes and the selected ids into the product.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using IXTETOR.DAL;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products.Shipping
{
    public class ProductShippingViewModelDataAdapter : IProductShippingViewModelDataAdapter<ProductShippingViewModel>,
        IViewModelDataAdapter<ProductShippingViewModel>
    {
        private readonly ICountriesDynamic _countriesDynamic;
        private readonly IProductsDynamic _productsDynamic;

        public ProductShippingViewModelDataAdapter(ICountriesDynamic countriesDynamic, IProductsDynamic productsDynamic)
        {
            _countriesDynamic = countriesDynamic;
            _productsDynamic = productsDynamic;
        }

        public void LoadDataFromModel(ProductShippingViewModel viewModel)
        {
            // The lookups must be loaded first because the selections below are searched for in
            // those lists.
            LoadLookupData(viewModel);
            // Weight is a nullable double, and a null value formats as empty text, which
            // SaveDataToModel turns back into null.
            viewModel.ShippingWeight = viewModel.Product.Weight.ToString();
            viewModel.ShippingNotes = viewModel.Product.ShippingNotes;
            // FirstOrDefault leaves the selection null when no entry has the product's id,
            // including when the product has no id.
            viewModel.SelectedCommodityCode = viewModel.CommodityCodes.FirstOrDefault(x =>
                x.CommodityCode.Id == viewModel.Product.CommodityCodeId);
            viewModel.SelectedCountryOfOrigin = viewModel.Countries.FirstOrDefault(x =>
                x.Country.CountryId == viewModel.Product.CountryOfOriginId);
        }

        public void SaveDataToModel(ProductShippingViewModel viewModel)
        {
            viewModel.Product.Weight = string.IsNullOrEmpty(viewModel.ShippingWeight)
                ? (double?)null
                : Convert.ToDouble(viewModel.ShippingWeight);
            viewModel.Product.ShippingNotes = viewModel.ShippingNotes;
            // A missing selection stores a null id.
            viewModel.Product.CommodityCodeId = viewModel.SelectedCommodityCode?.CommodityCode.Id;
            viewModel.Product.CountryOfOriginId = viewModel.SelectedCountryOfOrigin?.Country.CountryId;
        }

        public void LoadLookupData(ProductShippingViewModel viewModel)
        {
            LoadCommodityCodesLookup(viewModel);
            LoadCountriesLookup(viewModel);
        }

        private void LoadCommodityCodesLookup(ProductShippingViewModel viewModel)
        {
            var commodityCodes = _productsDynamic.GetCommodityCodes();

            // A new collection is assigned on each load rather than the existing one being
            // refilled.
            viewModel.CommodityCodes = new ObservableCollection<ProductShippingViewModel.FormattedCommodityCode>();
            foreach (var code in commodityCodes)
            {
                viewModel.CommodityCodes.Add(new ProductShippingViewModel.FormattedCommodityCode()
                {
                    CommodityCode = code,
                    FormattedName = code.Code + " " + code.Description
                });
            }
        }

        private void LoadCountriesLookup(ProductShippingViewModel viewModel)
        {
            var countries = _countriesDynamic.GetCountries();
            // The entry with ISO 3166 code GB is moved to the front of the list; the other entries
            // keep the order GetCountries returned.
            var uk = countries.FirstOrDefault(x => x.ISO3166Code == "GB");
            countries.Remove(uk);
            countries.Insert(0, uk);

            viewModel.Countries = new List<ProductShippingViewModel.FormattedCountry>();
            foreach (var country in countries)
            {
                // Each country is shown as its ISO code, a space and its name.
                viewModel.Countries.Add(new ProductShippingViewModel.FormattedCountry()
                {
                    Country = country,
                    FormattedName = country.ISO3166Code + " " + country.CountryName
                });
            }
        }

        /// <summary>
        /// This cancellable overload and LoadRecordData do nothing; loading goes through the
        /// single-argument LoadDataFromModel.
        /// </summary>
        public void LoadDataFromModel(ProductShippingViewModel viewModel,
            System.Threading.CancellationToken cancellationToken)
        {
        }

       
        public void LoadRecordData(ProductShippingViewModel viewModel)
        {
        }
    }
}
