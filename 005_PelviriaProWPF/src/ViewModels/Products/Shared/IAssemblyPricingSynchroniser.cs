/*
 * Declares four sync methods, each taking a sell price as a string; the inc-VAT forms also take a
 * double VAT rate. All of them work on the settable ViewModel.
 */
namespace Pelviria.Pro.WPF.ViewModels.Products.Shared
{
    public interface IAssemblyPricingSynchroniser
    {
        void SyncTradeMarginBySellPriceExVat(string tradeSellPriceExVat);
        void SyncTradeMarginBySellPriceIncVat(string tradeSellPriceIncVat, double vatRate);
        void SyncRetailMarginBySellPriceExVat(string retailSellPriceExVat);
        void SyncRetailMarginBySellPriceIncVat(string retailSellPriceIncVat, double vatRate);
        AssembliesPricingSharedViewModel ViewModel { get; set; }
    }
}
