/*
 * Keeps the pricing fields of an assembly pricing view model consistent with each other. When
 * cost, a trade or retail price ex or inc VAT, a margin, a markup or the VAT rate changes, the
 * matching handler recomputes the other fields from it through the pricing maths. UpdatePrices is
 * the entry point; it needs ViewModel assigned first and uses UpdatesSuspended as a re-entry
 * guard. The trade and retail chains share only the cost price and VAT rate, and margin changes
 * are copied onto the selected assembly version when the product has assemblies.
 */
using System;
using Pelviria.Shared;
using IXTETOR;

namespace Pelviria.Pro.WPF.ViewModels.Products.Shared;

public class ProductEditorPricingLogic : IProductEditorPricingLogic
{
    private readonly IProductEditorPricingMaths _maths;

    /// <summary>
    /// Names the field the user changed; UpdatePrices uses it to decide which values stay fixed and
    /// which are recomputed.
    /// </summary>
    public enum PriceChangeSource
    {
        CostPrice,
        TradePriceExVat,
        TradePriceIncVat,
        TradeMargin,
        TradeMarkup,
        RetailPriceExVat,
        RetailPriceIncVat,
        RetailMargin,
        RetailMarkup,
        SelectedVatRate
    }

    public ProductEditorPricingLogic(IProductEditorPricingMaths maths)
    {
        _maths = maths;
    }

    public AssembliesPricingSharedViewModel ViewModel { get; set; }
    public bool UpdatesSuspended { get; set; } = false;

    public void UpdatePrices(PriceChangeSource source)
    {
        // Validation comes before the suspension check, so a missing ViewModel throws even while
        // updates are suspended.
        Validate();

        if (UpdatesSuspended) return;

        // With the flag set before dispatch, any UpdatePrices call triggered while fields are
        // being written returns at once instead of starting a nested recalculation.
        UpdatesSuspended = true;

        try
        {
        switch (source)
        {
            case PriceChangeSource.CostPrice:
                CostPriceChanged();
                break;

            case PriceChangeSource.TradePriceExVat:
                TradePriceExVatChanged();
                break;

            case PriceChangeSource.TradePriceIncVat:
                TradePriceIncVatChanged();
                break;
            
            case PriceChangeSource.TradeMargin:
                TradeMarginChanged();
                break;

            case PriceChangeSource.TradeMarkup:
                TradeMarkupChanged();
                break;

            case PriceChangeSource.RetailPriceExVat:
                RetailPriceExVatChanged();
                break;

            case PriceChangeSource.RetailPriceIncVat:
                RetailPriceIncVatChanged();
                break;

            case PriceChangeSource.RetailMargin:
                RetailMarginChanged();
                break;

            case PriceChangeSource.RetailMarkup:
                RetailMarkupChanged();
                break;

            case PriceChangeSource.SelectedVatRate:
                VatRateChanged();
                break;
        }
        }
        finally
        {
        // The flag is reset in finally so that an exception in a handler does not leave
        // recalculation disabled. The gross profits below are recomputed only when the handler
        // completes.
        UpdatesSuspended = false;
        }

        RecalculateGrossProfits();
    }

    public void CostPriceChanged()
    {
        // While the user is entering the first values of a new product, a cost change recalculates
        // nothing.
        if (ViewModel.UserIsEnteringInitialValueForNewProduct) return;
        if (ViewModel.CostPriceEditedByUser) ViewModel.AutoUpdateAssemblyCostPrice = false;

        if (ViewModel.CostPriceChangesSellPrice)
        // First update prices that have the last change, as margin should change
        // To match existing price if prices have been changed and then cost price changed.
        {
            // With no trade price yet, the price is built from the current margin and cost and the
            // margin is then read back from it. With an existing price, the margin is first fitted
            // to that price at the new cost, so a price of 100 with a new cost of 70 gives a
            // margin of 30, and the price is then rebuilt from that margin.
            if (ViewModel.TradePriceExVat.ToDoubleSafe() == 0)
            {
                UpdateTradePriceExVat();
                UpdateTradeMarginFromExVatPrice();
            }
            else
            {
                UpdateTradeMarginFromExVatPrice();
                UpdateTradePriceExVat();
            }

            UpdateTradeMarkup();
            UpdateTradePriceIncVat();
            UpdateSelectedAssemblyTradeMargin();

            if (ViewModel.RetailPriceExVat.ToDoubleSafe() == 0)
            {
                UpdateRetailPriceExVat();
                UpdateRetailMarginFromExVatPrice();
            }
            else
            {
                UpdateRetailMarginFromExVatPrice();
                UpdateRetailPriceExVat();
            }

            UpdateRetailMarkup();
            UpdateRetailPriceIncVat();
            UpdateSelectedAssemblyRetailMargin();
        }
        else
        {
            // In this branch the price is rebuilt from the old margin at the new cost first; the
            // margin, inc-VAT price and markup are then derived from it.
            UpdateTradePriceExVat();
            UpdateTradeMarginFromExVatPrice();
            UpdateTradePriceIncVat();
            UpdateTradeMarkup();

            UpdateRetailPriceExVat();
            UpdateRetailMarginFromExVatPrice();
            UpdateRetailPriceIncVat();
            UpdateRetailMarkup();
        }

        RecalculateGrossProfits();

        // If this is an assembly the cost price, this overwrites a previously set cost price, like if the
        // default assembly version has a different cost price to the parent assembly.
        if (ViewModel.HasAssemblies && ViewModel.SelectedAssemblyVersion != null)
        {
            // The cost string is converted through double to decimal and stored on the selected
            // version. IsCostPriceDifferent is then true whenever the stored value differs from
            // CalculatedCostPrice.
            ViewModel.SelectedAssemblyVersion.CostPrice = (decimal)ViewModel.CostPrice.ToDoubleSafe();
            ViewModel.IsCostPriceDifferent = ViewModel.SelectedAssemblyVersion.CostPrice != ViewModel.CalculatedCostPrice;
        }
    }

    public void VatRateChanged()
    {
        // Only the inc-VAT prices move. Margins and ex-VAT prices stay as they are, because both
        // inc-VAT prices are built from margin and cost using the new rate.
        UpdateTradePriceIncVat();
        UpdateRetailPriceIncVat();
    }

    public void TradePriceExVatChanged()
    {
        // The margin is updated first because both the markup and the inc-VAT price are derived
        // from it.
        UpdateTradeMarginFromExVatPrice();
        UpdateTradePriceIncVat();
        UpdateTradeMarkup();
        UpdateSelectedAssemblyTradeMargin();
        RecalculateGrossProfits();
    }

    public void TradePriceIncVatChanged()
    {
        // The margin is taken from the inc-VAT price, which needs SelectedVatRate to be non-null.
        // The ex-VAT price is rebuilt from that margin before the markup reads it.
        UpdateTradeMarginFromIncVatPrice();
        UpdateTradePriceExVat();
        UpdateTradeMarkup();
        UpdateSelectedAssemblyTradeMargin();
        RecalculateGrossProfits();
    }

    public void TradeMarginChanged()
    {
        // The ex-VAT price must be rebuilt before the markup, which divides margin times ex-VAT
        // price by cost.
        UpdateTradePriceExVat();
        UpdateTradeMarkup();
        UpdateTradePriceIncVat();
        UpdateSelectedAssemblyTradeMargin();
        RecalculateGrossProfits();
    }

    public void TradeMarkupChanged()
    {
        // The markup is turned into a margin first. Both prices are then built from margin and
        // cost, so their order here does not change the result.
        UpdateTradeMarginFromMarkup();
        UpdateTradePriceIncVat();
        UpdateTradePriceExVat();
        UpdateSelectedAssemblyTradeMargin();
        RecalculateGrossProfits();
    }

    public void RetailPriceExVatChanged()
    {
        UpdateRetailMarginFromExVatPrice();
        UpdateRetailPriceIncVat();
        UpdateRetailMarkup();
        UpdateSelectedAssemblyRetailMargin();
        RecalculateGrossProfits();
    }

    public void RetailPriceIncVatChanged()
    {
        UpdateRetailMarginFromIncVatPrice();
        UpdateRetailPriceExVat();
        UpdateRetailMarkup();
        UpdateSelectedAssemblyRetailMargin();
        RecalculateGrossProfits();
    }

    public void RetailMarginChanged()
    {
        UpdateRetailPriceExVat();
        UpdateRetailMarkup();
        UpdateRetailPriceIncVat();
        UpdateSelectedAssemblyRetailMargin();
        RecalculateGrossProfits();
    }

    public void RetailMarkupChanged()
    {
        UpdateRetailMarginFromMarkup();
        UpdateRetailPriceIncVat();
        UpdateRetailPriceExVat();
        UpdateSelectedAssemblyRetailMargin();
        RecalculateGrossProfits();
    }

    private void Validate()
    {
        if (ViewModel == null) throw new Exception("ViewModel property must be initialised before calling UpdatePrices()!");
    }

    private void UpdateSelectedAssemblyTradeMargin()
    {
        // Copies the edited margin, parsed to a double, onto the selected assembly version. It
        // does nothing for products without assemblies or when no version is selected.
        if (ViewModel.HasAssemblies && ViewModel.SelectedAssemblyVersion != null)
            ViewModel.SelectedAssemblyVersion.TradeMargin = ViewModel.TradeMargin.ToDoubleSafe();
    }

    private void UpdateSelectedAssemblyRetailMargin()
    {
        if (ViewModel.HasAssemblies && ViewModel.SelectedAssemblyVersion != null)
            ViewModel.SelectedAssemblyVersion.RetailMargin = ViewModel.RetailMargin.ToDoubleSafe();
    }

    public void RecalculateGrossProfits()
    {
        ViewModel.TradeGrossProfit = (decimal)(ViewModel.TradePriceExVat.ToDoubleSafe() - ViewModel.CostPrice.ToDoubleSafe());
        ViewModel.RetailGrossProfit = (decimal)(ViewModel.RetailPriceExVat.ToDoubleSafe() - ViewModel.CostPrice.ToDoubleSafe());
    }

    private void UpdateTradeMarginFromMarkup()
    {
        ViewModel.TradeMargin = _maths.CalcMarginFromMarkup(ViewModel.TradeMarkup,
            ViewModel.CostPrice);

    }

    private void UpdateTradeMarginFromIncVatPrice()
    {
        ViewModel.TradeMargin = _maths.CalcMarginFromIncVatPrice(ViewModel.TradePriceIncVat,
            ViewModel.CostPrice, ViewModel.SelectedVatRate.Rate);
    }

    private void UpdateTradePriceIncVat()
    {
        // The inc-VAT price is built from margin and cost, not from the ex-VAT field. A missing
        // VAT rate is passed as 0 rather than null, so CalcIncVatPrice takes its calculating path
        // instead of returning 0.0000.
        ViewModel.TradePriceIncVat = _maths.CalcIncVatPrice(ViewModel.TradeMargin,
            ViewModel.CostPrice, ViewModel.SelectedVatRate?.Rate ?? 0d);
    }

    private void UpdateTradeMarginFromExVatPrice()
    {
        ViewModel.TradeMargin = _maths.CalcMarginFromExVatPrice(ViewModel.TradePriceExVat,
            ViewModel.CostPrice);
    }

    private void UpdateTradeMarkup()
    {
        // Markup depends on the current ex-VAT price and margin, so callers run this only after
        // both are final.
        ViewModel.TradeMarkup = _maths.CalcMarkupFromExVatPriceAndMargin(ViewModel.TradePriceExVat,
            ViewModel.TradeMargin,
            ViewModel.CostPrice);
    }

    private void UpdateTradePriceExVat()
    {
        ViewModel.TradePriceExVat = _maths.CalcExVatPrice(ViewModel.TradeMargin,
            ViewModel.CostPrice);
    }

    private void UpdateRetailPriceIncVat()
    {
        ViewModel.RetailPriceIncVat = _maths.CalcIncVatPrice(ViewModel.RetailMargin,
            ViewModel.CostPrice,
            ViewModel.SelectedVatRate?.Rate ?? 0d);
    }

    private void UpdateRetailMarkup()
    {
        ViewModel.RetailMarkup = _maths.CalcMarkupFromExVatPriceAndMargin(ViewModel.RetailPriceExVat,
            ViewModel.RetailMargin,
            ViewModel.CostPrice);
    }

    private void UpdateRetailPriceExVat()
    {
        ViewModel.RetailPriceExVat = _maths.CalcExVatPrice(ViewModel.RetailMargin,
            ViewModel.CostPrice);
    }

    private void UpdateRetailMarginFromExVatPrice()
    {
        ViewModel.RetailMargin = _maths.CalcMarginFromExVatPrice(ViewModel.RetailPriceExVat,
            ViewModel.CostPrice);
    }

    private void UpdateRetailMarginFromIncVatPrice()
    {
        ViewModel.RetailMargin = _maths.CalcMarginFromIncVatPrice(ViewModel.RetailPriceIncVat,
            ViewModel.CostPrice, ViewModel.SelectedVatRate.Rate);
    }

    private void UpdateRetailMarginFromMarkup()
    {
        ViewModel.RetailMargin = _maths.CalcMarginFromMarkup(ViewModel.RetailMarkup,
            ViewModel.CostPrice);
    }
}
