/*
 * Declares the handlers called when any one price field changes, plus VAT rate change and profit
 * recalculation, all acting on the settable ViewModel. The using static brings in
 * PriceChangeSource, which is the type UpdatePrices takes.
 */
using static Pelviria.Pro.WPF.ViewModels.Products.Shared.ProductEditorPricingLogic;

namespace Pelviria.Pro.WPF.ViewModels.Products.Shared
{
    public interface IProductEditorPricingLogic
    {
        AssembliesPricingSharedViewModel ViewModel { get; set; }

        void CostPriceChanged();

        void TradePriceExVatChanged();

        void TradePriceIncVatChanged();

        void TradeMarginChanged();

        void TradeMarkupChanged();

        void RetailPriceExVatChanged();

        void RetailPriceIncVatChanged();

        void RetailMarginChanged();

        void RetailMarkupChanged();

        void UpdatePrices(PriceChangeSource source);

        void VatRateChanged();
        void RecalculateGrossProfits();
    }
}
