/*
 * Tracks which of four pricing values (ex-VAT price, inc-VAT price, margin, markup) have been
 * updated, with checks for all set or all clear and a reset.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Pricing
{
    public class ProductPricingPropertyUpdateTracker : IProductPricingPropertyUpdateTracker
    {
        public bool ExVatPriceUpdated { get; set; }
        public bool IncVatPriceUpdated { get; set; }
        public bool MarginUpdated { get; set; }
        public bool MarkupUpdated { get; set; }

        public bool AllPropertiesUpdated()
        {
            return MarginUpdated && ExVatPriceUpdated && MarkupUpdated && IncVatPriceUpdated;
        }

        public bool AllPropertiesReset()
        {
            return !MarginUpdated && !ExVatPriceUpdated && !MarkupUpdated && !IncVatPriceUpdated;
        }

        public void ResetPropertyStatus()
        {
            ExVatPriceUpdated = false;
            IncVatPriceUpdated = false;
            MarginUpdated = false;
            MarkupUpdated = false;
        }

        public void ResetIfAllUpdated()
        {
            // Clears only once all four flags are set; with three set, nothing changes.
            if(AllPropertiesUpdated())
            {
                ResetPropertyStatus();
            }
        }
    }
}
