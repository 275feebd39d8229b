/*
 * Caches tax data for product import. The view model creates an empty TaxData. LoadTaxRatesCache
 * fills it with the rate list and the default code and rate from IXTETOR.Tax. TaxRateBy then looks
 * up codes in that list and throws if loading has not happened yet.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Pelviria.Pro.WPF.ViewModels.Importer.Products
{
    public class ProductImporterViewModel
    {
        public TaxData TaxDataCache { get; set; }

        public ProductImporterViewModel()
        {
            TaxDataCache = new TaxData();
        }

        public class TaxData
        {
            public string DefaultTaxCode { get; set; }
            public double DefaultTaxRate { get; set; }
            private List<IXTETOR.db.TaxRate> TaxRates { get; set; }

            public void LoadTaxRatesCache()
            {
                TaxRates = IXTETOR.Tax.List();
                DefaultTaxCode = IXTETOR.Tax.DefaultCode();
                DefaultTaxRate = IXTETOR.Tax.DefaultRate();
            }

            public double? TaxRateBy(string taxCode)
            {
                if (TaxRates == null)
                {
                    throw new Exception("TaxRates not initialised. Call LoadTaxRatesCache() before calling this method.");
                }

                // Trailing whitespace is trimmed on both sides, so "S  " matches "S", but leading
                // spaces still matter; if a code appears twice, the first match wins.
                var taxRate = TaxRates.Where(t => t.Code.TrimEnd() == taxCode.TrimEnd()).FirstOrDefault();
                // Returns null when no code matches, which is distinct from a rate of 0.
                return taxRate?.Rate;
            }
        }
    }
}
