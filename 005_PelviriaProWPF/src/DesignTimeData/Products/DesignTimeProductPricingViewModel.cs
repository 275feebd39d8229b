/*
 * Design-time pricing model set to VAT-registered with loyalty points on and ex-VAT labels for the
 * trade and retail prices.
 */
using Pelviria.Pro.WPF.ViewModels.Products.Pricing;

namespace Pelviria.Pro.WPF.DesignTimeData.Products
{
    public class DesignTimeProductPricingViewModel : ProductPricingViewModel
    {
        public DesignTimeProductPricingViewModel()
        {
            IsVatRegistered = true;
            TradePriceLabelText = "Trade Sell Price (ex. VAT)";
            RetailPriceLabelText = "Retail Sell Price (ex. VAT)";
            LoyaltyPointsEnabled = true;
        }
    }
}
