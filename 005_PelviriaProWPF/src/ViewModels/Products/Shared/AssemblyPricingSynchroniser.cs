/*
 * Copies a sell price entered on the selected assembly version across to the product's other
 * assembly versions by recomputing their margins. The ViewModel property must be assigned after
 * construction. Each sync method throws when it is null and does nothing unless all versions share
 * one sell price. Every other version keeps its own cost price, so the same sell price gives a
 * different margin for each version.
 */
using System;

namespace Pelviria.Pro.WPF.ViewModels.Products.Shared;

public class AssemblyPricingSynchroniser : IAssemblyPricingSynchroniser
{
    private readonly IProductEditorPricingMaths _maths;

    public AssemblyPricingSynchroniser(IProductEditorPricingMaths maths)
    {
        _maths = maths;
    }

    public AssembliesPricingSharedViewModel ViewModel { get; set; }

    public void SyncTradeMarginBySellPriceExVat(string tradeSellPriceExVat)
    {
        AssertViewmodel();
        if (!ViewModel.AllAssemblyVersionsUseSameSellPrice) return;

        // The selected version is skipped. For another version that costs 60, with a shared ex-VAT
        // price of 100, the margin becomes (100 - 60) / 100 * 100 = 40; the maths result string is
        // parsed back with double.Parse.
        foreach (var assemblyVersion in ViewModel.AssemblyVersions)
            if (assemblyVersion != ViewModel.SelectedAssemblyVersion)
                assemblyVersion.TradeMargin = 
                    double.Parse(_maths.CalcMarginFromExVatPrice(tradeSellPriceExVat, 
                        assemblyVersion.CostPrice.ToString())); 
    }

    public void SyncTradeMarginBySellPriceIncVat(string tradeSellPriceIncVat, double vatRate)
    {
        AssertViewmodel();
        if (!ViewModel.AllAssemblyVersionsUseSameSellPrice) return;

        // Uses the inc-VAT formula. A price of 120 at 20% VAT is 100 ex VAT, so a version that
        // costs 60 gets a margin of 40.
        foreach (var assemblyVersion in ViewModel.AssemblyVersions)
            if (assemblyVersion != ViewModel.SelectedAssemblyVersion)
                assemblyVersion.TradeMargin = 
                    double.Parse(_maths.CalcMarginFromIncVatPrice(tradeSellPriceIncVat, 
                        assemblyVersion.CostPrice.ToString(), vatRate)); 
    }

    public void SyncRetailMarginBySellPriceExVat(string retailSellPriceExVat)
    {
        AssertViewmodel();
        if (!ViewModel.AllAssemblyVersionsUseSameSellPrice) return;

        foreach (var assemblyVersion in ViewModel.AssemblyVersions)
            if (assemblyVersion != ViewModel.SelectedAssemblyVersion)
                assemblyVersion.RetailMargin = 
                    double.Parse(_maths.CalcMarginFromExVatPrice(retailSellPriceExVat, 
                        assemblyVersion.CostPrice.ToString())); 
    }

    public void SyncRetailMarginBySellPriceIncVat(string retailSellPriceIncVat, double vatRate)
    {
        AssertViewmodel();
        if (!ViewModel.AllAssemblyVersionsUseSameSellPrice) return;

        foreach (var assemblyVersion in ViewModel.AssemblyVersions)
            if (assemblyVersion != ViewModel.SelectedAssemblyVersion)
                assemblyVersion.RetailMargin = 
                    double.Parse(_maths.CalcMarginFromIncVatPrice(retailSellPriceIncVat, 
                        assemblyVersion.CostPrice.ToString(), vatRate)); 
    }

    private void AssertViewmodel()
    {
        if (ViewModel == null)
            throw new NullReferenceException("ViewModel must be initialised via property injection after construction!");
    }
}
