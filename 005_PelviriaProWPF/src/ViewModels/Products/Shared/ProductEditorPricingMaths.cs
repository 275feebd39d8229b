/*
 * Converts between cost price, sell prices ex and inc VAT, margin and markup, all passed and
 * returned as strings. Every method returns "0" when the cost parses to zero, and most of them
 * also catch exceptions and return "0", so the pricing logic gets a numeric string whatever was
 * typed. Prices are formatted to four decimal places, while margins and markups are returned
 * unformatted.
 */
using System;
using Pelviria.Shared;
using IXTETOR;

namespace Pelviria.Pro.WPF.ViewModels.Products.Shared;

public class ProductEditorPricingMaths : IProductEditorPricingMaths
{
    public string CalcExVatPrice(string margin, string costPrice)
    {
        if (costPrice.ToDoubleSafe() == 0) return "0";
        try
        {
            // The format gives four decimals and at least one integer digit, so 100 becomes
            // 100.0000.
            return string.Format("{0:#####0.0000}",
                Maths.ExTaxPrice(costPrice.ToDoubleSafe(), margin.ToDoubleSafe()));
        }
        catch (Exception)
        {
            return "0";
        }
    }

    public string CalcMarginFromExVatPrice(string exVatPrice, string costPrice)
    {
        if (costPrice.ToDoubleSafe() == 0) return "0";
        try
        {
            // Margin is profit as a percentage of the ex-VAT price, for example (100 - 60) / 100 *
            // 100 = 40. A zero price divides to negative infinity, which is returned as "0".
            double margin = (exVatPrice.ToDoubleSafe() - costPrice.ToDoubleSafe()) / exVatPrice.ToDoubleSafe() * 100.0;
            return double.IsInfinity(margin) ? "0" : margin.ToString();
        }
        catch (Exception)
        {
            return "0";
        }
    }

    public string CalcMarginFromIncVatPrice(string incVatPrice, string costPrice, double? vatRate)
    {
        if (costPrice.ToDoubleSafe() == 0) return "0";
        if (vatRate == null) return "0";
        try
        {
            if (incVatPrice.ToDoubleSafe() == 0) return "0";
            // VAT is stripped before the margin formula is applied. With a cost of 60, a price of
            // 120 at 20% is 100 ex VAT, 100 / 100 = 1, and 100 - 60 / 1 = 40.
            return
                (100.0 -
                (costPrice.ToDoubleSafe() /
                 (incVatPrice.ToDoubleSafe() / ((1.0 + (vatRate / 100))) / 100)))
                .ToString();
        }
        catch (Exception)
        {
            return "0";
        }
    }

    public string CalcMarginFromMarkup(string markup, string costPrice)
    {
        if (costPrice.ToDoubleSafe() == 0) return "0";
        try
        {
            return string.Format("{0}", Maths.Margin(markup.ToDoubleSafe()));
        }
        catch (Exception )
        {
            return "0";
        }
    }

    public string CalcMarkupFromExVatPriceAndMargin(string exVatPrice, string margin, string costPrice)
    {
        if (costPrice.ToDoubleSafe() == 0) return "0";
        try
        {
            // Margin times price over cost equals profit as a percentage of cost. With a price of
            // 100 and a cost of 60, 40 * 100 / 60 ≈ 66.67.
            double result = margin.ToDoubleSafe() * exVatPrice.ToDoubleSafe() / costPrice.ToDoubleSafe();
            return result.ToString();
        }
        catch (Exception )
        {
            return "0";
        }
    }

    public string CalcIncVatPrice(string margin, string costPrice, double? vatRate)
    {
        if (costPrice.ToDoubleSafe() == 0) return "0";
        if (vatRate != null)
        {
            double sell =
                Maths.RoundedExTaxPrice(costPrice.ToDoubleSafe(), margin.ToDoubleSafe());

            return string.Format("{0:#####0.0000}",
                    Maths.IncTaxPrice(sell, vatRate));
        }
        else
        {
            return "0.0000";
        }
    }
}
