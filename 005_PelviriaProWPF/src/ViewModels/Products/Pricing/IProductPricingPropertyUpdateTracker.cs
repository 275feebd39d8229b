/*
 * Declares four settable flags, one per price field. Bool queries and reset methods act on the set
 * as a whole.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Pricing
{
    public interface IProductPricingPropertyUpdateTracker
    {
        bool ExVatPriceUpdated { get; set; }
        bool IncVatPriceUpdated { get; set; }
        bool MarginUpdated { get; set; }
        bool MarkupUpdated { get; set; }

        bool AllPropertiesUpdated();

        bool AllPropertiesReset();

        void ResetPropertyStatus();

        void ResetIfAllUpdated();
    }
}
