/*
 * Declares price arithmetic where every input and result is a string. It covers sell price from
 * margin and cost, margin from price or markup, and markup from price and margin. The VAT-aware
 * forms take a nullable double rate, so callers may pass null.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Shared
{
    public interface IProductEditorPricingMaths
    {
        string CalcExVatPrice(string margin, string costPrice);
        string CalcMarginFromExVatPrice(string exVatPrice, string costPrice);
        string CalcMarginFromIncVatPrice(string incVatPrice, string costPrice, double? vatRate);
        string CalcMarginFromMarkup(string markup, string costPrice);
        string CalcMarkupFromExVatPriceAndMargin(string exVatPrice, string margin, string costPrice);
        string CalcIncVatPrice(string margin, string costPrice, double? vatRate);
    }
}
