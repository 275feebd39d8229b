/*
 * Pricing and tax arithmetic for order, purchase and payment figures: converting between cost,
 * margin, markup, ex-tax and inc-tax prices, and working out per-line and proportional tax. Most
 * money results pass through Round, which rounds to two places with midpoint away from zero, so
 * tax is rounded per unit before it is multiplied by quantity. Null inputs mostly fall back to
 * zero, either by returning 0 early or through GetValueOrDefault. The rounded inc-tax,
 * purchase-tax and proportional-tax methods build on RoundedTaxAmount. TaxBreakdown loads a
 * payment and scales the order or purchase tax, fetched through Orders and Purchases, by the share
 * of the total that the payment covers.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Diagnostics;

namespace IXTETOR
{
    public static class Maths
    {
        /// <summary>
        /// Strips tax from a tax-inclusive price, and the result simplifies to IncTaxPrice / (1 +
        /// TaxRate/100), so 120 at 20 gives 100. A null price or rate gives 0, and the value isn't
        /// rounded.
        /// </summary>
        public static decimal IncTaxPriceLessTax(decimal? IncTaxPrice, double? TaxRate)
        {
            if (!TaxRate.HasValue)
                return 0.0M;
            if (!IncTaxPrice.HasValue)
                return 0.0M;

            var vat = IncTaxPrice ?? 0;

            var taxPriceEach = vat - (vat / (1.0M + ((decimal)TaxRate.GetValueOrDefault() / 100.0M)));

            return vat - taxPriceEach;
        }

        /// <summary>
        /// Adds tax to an ex-tax price without rounding, so 100 at 20 gives 120. A null argument
        /// gives 0.
        /// </summary>
        static public decimal IncTaxPrice(double? exTaxPrice, double? taxRate)
        {
            if (!taxRate.HasValue)
                return 0.0M;
            if (!exTaxPrice.HasValue)
                return 0.0M;

            return ((decimal)exTaxPrice.Value) * (1.0M + ((decimal)taxRate.Value / 100.0M));
        }

        /// <summary>
        /// Turns a cost and a percentage margin on the selling price into an ex-tax price: cost 60
        /// at margin 40 gives 60 / 60 * 100 = 100. A margin of 100 or more would divide by zero or
        /// turn negative, so it yields 0, as does a null argument.
        /// </summary>
        static public double ExTaxPrice(double? CostPrice, double? Margin)
        {
            if (!CostPrice.HasValue)
                return 0.0;
            if (!Margin.HasValue)
                return 0.0;
            if (Margin >= 100)
                return 0.0;
            return (CostPrice.Value / (100.0 - Margin.Value)) * 100.0;
        }

        /// <summary>
        /// Rounds to four decimals, midpoint away from zero, which keeps more precision than the
        /// two-place Round used for money totals.
        /// </summary>
        public static double RoundedExTaxPrice(double? costPrice, double? margin)
        {
            return Math.Round(ExTaxPrice(costPrice, margin), 4, MidpointRounding.AwayFromZero);
        }

        /// <summary>
        /// Extends the unit ex-tax price over a quantity; a null quantity gives 0.
        /// </summary>
        static public double ExTaxPrice(double? CostPrice, double? Margin, int? Quantity)
        {
            if (!Quantity.HasValue)
                return 0.0;
            return ExTaxPrice(CostPrice, Margin) * Quantity.Value;
        }

        /// <summary>
        /// Unrounded line tax, cost * quantity * rate / 100, so 10 × 3 at 20 gives 6. Any null
        /// argument gives 0.
        /// </summary>
        static public decimal TaxAmount(decimal? CostPrice, double? TaxRate, int? Quantity)
        {
            if (!Quantity.HasValue)
                return 0.0M;
            if (!TaxRate.HasValue)
                return 0.0M;
            if (!CostPrice.HasValue)
                return 0.0M;

            return CostPrice.GetValueOrDefault(0M)
                * Quantity.GetValueOrDefault()
                * (((decimal?)TaxRate).GetValueOrDefault(0.0M) / 100.0M);
        }

        /// <summary>
        /// Per-unit tax is found by rounding the inc-tax price, subtracting the unrounded ex-tax
        /// price and rounding again. Nulls count as zero. For example, 9.99 at 20 gives 1.998 tax,
        /// 11.988 rounds to 11.99, and minus 9.99 that leaves 2.00, so quantity 3 gives 6.00.
        /// </summary>
        static public decimal RoundedTaxAmount(decimal? ExTaxPrice, double? TaxRate, int? Quantity)
        {
            decimal costprice = ExTaxPrice.GetValueOrDefault(0.0M);
            decimal taxRate = ((decimal?)TaxRate).GetValueOrDefault(0.0M);
            int quantity = Quantity.GetValueOrDefault();

            decimal taxprice = (costprice * taxRate) / 100.0M;
            decimal priceincludingtax = costprice + taxprice;
            decimal rounded1taxprice = 0;
            if (taxRate > 0.0M)
            {
                // Only a positive rate yields tax; a zero or negative rate leaves the amount at 0.
                // Rounding happens before the multiply, so the total is a whole multiple of the
                // rounded unit tax.
                rounded1taxprice = Round(Round(priceincludingtax) - costprice);
            }

            decimal roundedtaxamount = rounded1taxprice * quantity;

            return roundedtaxamount;
        }

        /// <summary>
        /// Rounded ex-tax price times quantity, plus RoundedTaxAmount worked from the unrounded
        /// price. The int? cast truncates the float quantity, so 2.7 counts as 2 and null counts as
        /// 0. For example, 9.99 at 20 with quantity 2 gives 19.98 + 4.00 = 23.98.
        /// </summary>
        static public decimal RoundedIncTaxPrice(decimal? ExTaxPrice, double? TaxRate, float? Quantity)
        {
            decimal roundedCostPrice = Round(ExTaxPrice.GetValueOrDefault());

            decimal roundedExtendedPrice1 = roundedCostPrice * ((int?)Quantity ?? 0);

            return roundedExtendedPrice1 + Maths.RoundedTaxAmount(ExTaxPrice, TaxRate, (int?)Quantity);
        }

        /// <summary>
        /// Same total as the three-argument overload, but the ex-tax price is first derived from
        /// cost and margin through ExTaxPrice in double arithmetic. A null margin is treated as 0,
        /// while a null cost or a margin of 100 or more makes the ex-tax price 0.
        /// </summary>
        static public decimal RoundedIncTaxPrice(decimal? CostPrice, double? Margin, double? TaxRate, float? Quantity)
        {
            decimal exTaxPrice = (decimal)ExTaxPrice((double?)CostPrice, Margin.GetValueOrDefault());

            decimal roundedCostPrice = Round(exTaxPrice);
            decimal roundedExtendedPrice1 = roundedCostPrice * ((int?)Quantity ?? 0);

            return roundedExtendedPrice1 + Maths.RoundedTaxAmount(exTaxPrice, TaxRate, (int?)Quantity);
        }

        /// <summary>
        /// Rounds the unit price to two places before multiplying by the truncated quantity, so
        /// 3.335 × 3 becomes 3.34 × 3 = 10.02.
        /// </summary>
        static public decimal RoundedExTaxPrice(decimal? ExTaxPrice, float? Quantity)
        {
            decimal roundedCostPrice = Round(ExTaxPrice.GetValueOrDefault());

            return roundedCostPrice * ((int?)Quantity ?? 0);
        }

        /// <summary>
        /// Rounds the per-unit profit (unit price minus cost, nulls as 0) and then multiplies it by
        /// the truncated quantity.
        /// </summary>
        static public decimal RoundedGrossProfit(decimal? UnitPrice, decimal? CostPrice, float? Quantity)
        {
            decimal roundedCostPrice = Round(UnitPrice.GetValueOrDefault() - CostPrice.GetValueOrDefault());

            return roundedCostPrice * ((int?)Quantity ?? 0);
        }

        /// <summary>
        /// Gross profit as a percentage of the ex-tax price, rounded to two places, so 25 on 100
        /// gives 25.00. A zero or null price is replaced by 1, which returns GrossProfit × 100
        /// rather than dividing by zero.
        /// </summary>
        public static decimal RoundedAverageMargin(decimal? GrossProfit, decimal? ExTaxPrice)
        {
            var tempExTaxPrice = (ExTaxPrice.GetValueOrDefault() == 0) ? 1 : ExTaxPrice.GetValueOrDefault();

            return Round((GrossProfit.GetValueOrDefault() / tempExTaxPrice) * 100);
        }

        /// <summary>
        /// Same margin formula as ExTaxPrice but in decimal: cost 7 at margin 30 gives 7 / 70 * 100
        /// = 10.00. The result is rounded to two places unless noRounding is set, and a margin of
        /// 100 or more gives 0.
        /// </summary>
        static public decimal SellPrice(decimal CostPrice, double Margin, bool noRounding = false)
        {
            if (Margin >= 100.0)
                return 0.0M;

            return noRounding ?
                CostPrice / (decimal)(100.0 - Margin) * 100.0M :
                Round(CostPrice / (decimal)(100.0 - Margin) * 100.0M);
        }

        /// <summary>
        /// Net amount across the payments: each MoneyIn minus its MoneyOut, nulls as 0, summed and
        /// rounded to two places. A null or empty list gives 0.
        /// </summary>
        public static decimal Deposit(List<db.Payment> Payments)
        {
            if (Payments == null)
                return 0.0M;
            return Math.Round(
                            Payments.Any() ?
                               Payments.
                               Select(p => new { p, MoneyIn = p.MoneyIn.GetValueOrDefault() }).
                               Select(d => new { d, MoneyOut = d.p.MoneyOut.GetValueOrDefault() }).
                               Select(d => d.d.MoneyIn + d.MoneyOut * -1.0M).
                               Sum()
                               : 0.0M,
                          2, MidpointRounding.AwayFromZero);
        }

        /// <summary>
        /// Converts a margin on selling price into a markup on cost, so margin 20 gives 1 / 0.8 − 1
        /// = 0.25, i.e. 25. A null margin gives 0, and any margin of 100 or more returns 100.
        /// </summary>
        public static decimal Markup(decimal? Margin)
        {
            var maxMargin = 100;

            if (!Margin.HasValue)
                return 0.0M;

            if (Margin >= maxMargin)
                return 100.0M;

            return ((1.0M / (1.0M - (Margin.Value / 100.0M))) - 1.0M) * 100.0M;
        }

        /// <summary>
        /// Inverse of Markup: markup 25 gives 1 − 1 / 1.25 = 0.2, i.e. 20. A null markup gives 0.
        /// </summary>
        public static decimal Margin(double? markup)
        {
            if (!markup.HasValue)
                return 0.0M;

            return (1.0M - (1.0M / (((decimal)markup.Value / 100.0M) + 1.0M))) * 100.0M;
        }

        /// <summary>
        /// Treats SellPrice as tax-inclusive, strips the tax and measures cost against the ex-tax
        /// price. Sell 12 at tax 20 is 10 ex-tax, so a cost of 6 gives 40.
        /// </summary>
        public static decimal Margin(decimal SellPrice, decimal CostPrice, decimal TaxRate)
        {
            return (1.0M - (CostPrice / (SellPrice / (1.0M + (TaxRate / 100.0M))))) * 100.0M;
        }
        /// <summary>
        /// Margin on an ex-tax selling price, so sell 10 with cost 6 gives 40. A zero selling price
        /// returns 0 instead of dividing.
        /// </summary>
        public static decimal Margin(decimal sellPrice, decimal costPrice)
        {
            if (sellPrice == 0.0M)
                return 0.0M;
            decimal margin = ((sellPrice - costPrice) / sellPrice) * 100.0M;
            // A result of 100 or more means the cost is zero or has the opposite sign to the
            // price. It is traced as an error but still returned.
            if (margin >= 100.0M)
            {
                Trace.TraceError("IXTETOR.Maths.margin(" +
                    sellPrice.ToString(CultureInfo.CurrentCulture) +
                    ", " +
                    costPrice.ToString(CultureInfo.CurrentCulture) +
                    ") - Margin >= 100!");
            }
            return margin;
        }

        /// <summary>
        /// A tax override, when present, wins even if the list is null. Otherwise each line's
        /// RoundedTaxAmount is summed, with a null price counting as 0. A null list with no
        /// override gives 0.
        /// </summary>
        public static decimal RoundedPurchaseTaxAmount(decimal? TaxOverrideAmout, List<db.PurchaseDetail> PurchaseDetails)
        {
            if (PurchaseDetails == null && !TaxOverrideAmout.HasValue)
                return 0.0M;

            if (TaxOverrideAmout.HasValue)
                return TaxOverrideAmout.GetValueOrDefault(0.0M);

            return PurchaseDetails                            
                            .Select(pd => new { pd, CostPrice = pd.PriceEach.GetValueOrDefault(0.0M) })
                            .Select(d => new { d, d.pd.VatRate })
                            .Select(d => new { d, Quantity = d.d.pd.Qty.GetValueOrDefault() })
                            .Select(d => RoundedTaxAmount(d.d.d.CostPrice, d.d.VatRate, d.Quantity))
                            .Sum();
        }

        /// <summary>
        /// Same rule as the overload above, for the brief purchase list. Values go straight to
        /// RoundedTaxAmount, which treats nulls as zero.
        /// </summary>
        public static decimal RoundedPurchaseTaxAmount(decimal? TaxOverrideAmout, List<Purchases.PurchaseDetailsBriefList> PurchaseDetails)
        {
            if (PurchaseDetails == null && !TaxOverrideAmout.HasValue)
                return 0.0M;

            if (TaxOverrideAmout.HasValue)
                return TaxOverrideAmout.GetValueOrDefault(0.0M);

            return PurchaseDetails
                            .Select(pd => new { pd, CostPrice = pd.PriceEach })
                            .Select(d => new { d, d.pd.VatRate })
                            .Select(d => new { d, Quantity = d.d.pd.Qty })
                            .Select(d => RoundedTaxAmount(d.d.d.CostPrice, d.d.VatRate, d.Quantity))
                            .Sum();
        }
        /// <summary>
        /// Works out the tax share of an amount paid, in proportion to tax within the gross order
        /// total. A line's tax is its rounded inc-tax unit price less its rounded ex-tax unit
        /// price, i.e. the rounded unit tax, times quantity. For example, line totals of 100 and
        /// tax of 20 mean 60 paid gives 20 × 60 / 120 = 10. The quotient isn't rounded, and a null
        /// or empty list gives 0.
        /// </summary>
        public static decimal RoundedProportionalTaxAmount(List<db.OrderDetail> OrderDetails, decimal? AmountPaid)
        {
            if (OrderDetails == null)
                return 0.0M;
            if (OrderDetails.Count == 0)
                return 0.0M;
            // A null quantity counts as 0 here, as in the line-totals sum below.
            decimal SumLineItemdTax = OrderDetails.Sum(x => ((Maths.RoundedIncTaxPrice(x.UnitPrice, x.TaxRate, 1)) - Maths.RoundedExTaxPrice(x.UnitPrice, 1)) * ((int?)x.Qty ?? 0));
            decimal SumLineTotals = OrderDetails.Sum(x => Round(x.UnitPrice.GetValueOrDefault() * ((int?)x.Qty ?? 0)));
            decimal ProportionOfTotalPaid = (SumLineItemdTax) * (AmountPaid.GetValueOrDefault());
            decimal DeliveryRelatedTax = (SumLineTotals + SumLineItemdTax);
            // A zero gross total divides by 1, which returns tax × amount paid.
            return (ProportionOfTotalPaid / (DeliveryRelatedTax == 0 ? 1 : DeliveryRelatedTax));
        }

        /// <summary>
        /// Purchase version of the proportional split. A tax override replaces the summed line tax,
        /// but the line totals still come from the details. A null quantity makes that line's tax
        /// null, and GetValueOrDefault turns it into 0.
        /// </summary>
        public static decimal RoundedProportionalTaxAmount(List<db.PurchaseDetail> PurchaseDetails, decimal? AmountPaid, decimal? TaxOverrideAmount)
        {
            if (PurchaseDetails == null)
                return 0.0M;
            if (PurchaseDetails.Count == 0)
                return 0.0M;

            decimal SumLineVatPrice = TaxOverrideAmount.HasValue ? TaxOverrideAmount.GetValueOrDefault() : PurchaseDetails.Sum(x => ((Maths.RoundedIncTaxPrice(x.PriceEach, x.VatRate, 1)
                - Maths.RoundedExTaxPrice(x.PriceEach, 1)) * x.Qty).GetValueOrDefault());

            decimal SumLineTotals = PurchaseDetails.Sum(x => Round(x.PriceEach.GetValueOrDefault() * x.Qty.GetValueOrDefault()));
            decimal ProportionOfTotalPaid = (SumLineVatPrice) * (AmountPaid.GetValueOrDefault());
            decimal DeliveryRelatedTax = (SumLineTotals + SumLineVatPrice);

            return (ProportionOfTotalPaid / (DeliveryRelatedTax == 0 ? 1 : DeliveryRelatedTax));
        }

        /// <summary>
        /// Splits a payment's value across the given taxes. It returns null when the payment isn't
        /// found, has no OurRef, or is neither an order payment nor a supplier payment. Any
        /// exception is rethrown through Exceptions.TranslatedException.
        /// </summary>
        public static List<Tax.ListTaxBreakdown> TaxBreakdown(int PaymentId, List<db.TaxRate> Tax, db.PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                db.Payment p = Payments.Payment(PaymentId, null);

                if (p == null)
                    return (null);


                if (!p.OurRef.HasValue)
                    return (null);

                var OurRef = p.OurRef.GetValueOrDefault(-1);

                // Net value of the payment, incoming minus outgoing, with nulls as 0.
                decimal paymentValue = p.MoneyIn.GetValueOrDefault() + p.MoneyOut.GetValueOrDefault() * -1.0M;

                if(p.PaymentTypeId.GetValueOrDefault() == (int)Enums.PaymentTypes.OrderPayment )
                {
                    decimal orderTotal = Orders.Total(OurRef);
                     // Fraction of the order this payment covers: 50 paid on a 200 order gives
                     // 0.25, so a tax of 40 yields 10. A zero total uses 1 and passes the full tax
                     // through.
                     decimal ProportionOfTotal = orderTotal == 0.0M ? 1.0M : paymentValue / orderTotal;

                    return Tax
                        .Select(t => new { t, Amt = Orders.Tax(OurRef, t.TaxId) })
                        .Select(d => new Tax.ListTaxBreakdown
                        {
                            TaxId = d.t.TaxId,
                            TaxAmount = Orders.Tax(OurRef, d.t.TaxId) * ProportionOfTotal
                        })
                        .ToList();
                }
                // Supplier payments are scaled against the purchase total in the same way.
                if ( p.PaymentTypeId.GetValueOrDefault() == (int)Enums.PaymentTypes.Supplier )
                {
                    decimal purchaseTotal = Purchases.Total(p.OurRef.GetValueOrDefault(-1));
                    decimal ProportionOfTotal = purchaseTotal == 0.0M ? 1.0M : paymentValue / purchaseTotal;

                    return Tax
                        .Select(t => new { t, Amt = Purchases.Tax(OurRef, t.TaxId) })
                        .Select( d => new Tax.ListTaxBreakdown {
                            TaxId = d.t.TaxId,
                            TaxAmount = Purchases.Tax(OurRef, d.t.TaxId) * ProportionOfTotal
                        })
                        .ToList();
                }
                return null;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Algebraically this is UnitPrice × Proportion, since the quantity multiplies and then
        /// divides. A quantity of 0 throws DivideByZeroException.
        /// </summary>
        public static decimal Proportion(decimal UnitPrice, int Quantity, decimal Proportion)
        {
            return
                UnitPrice * Quantity * Proportion / Quantity;
        }

        /// <summary>
        /// Returns the ex-tax equivalent of a tax-inclusive selling price, adjusted so that later
        /// two-place rounding doesn't push it up. A negative price is processed as positive and
        /// gets its sign back at the end.
        /// </summary>
        public static decimal AdjustIncTaxPriceToAvoidRoundingWhenRepricingPosLineItem(decimal sellPrice, decimal costPrice, decimal taxRate)
        {
            bool negative = false;
            if (sellPrice < 0)
            {
                negative = true;
                sellPrice = sellPrice * -1;
            }

            // The margin taken from the inc-tax price, fed back through ExTaxPrice, works out to
            // sell / (1 + rate/100) up to double precision. A cost of 0 gives margin 100 and
            // therefore 0.
            decimal margin = Maths.Margin(sellPrice, costPrice, taxRate);
            decimal exTaxPrice = (decimal)Maths.ExTaxPrice(
                (double)costPrice,
                (double)margin);

            if (exTaxPrice - 0.0001M > 0)
            {
                string exTaxPriceString = exTaxPrice.ToString(CultureInfo.InvariantCulture);
                var a = exTaxPriceString.IndexOf('.');
                if (a > 0)
                {
                    var b = exTaxPriceString.Split('.')[1];
                    // When the invariant-culture fraction has exactly three digits and
                    // Helpers.Right(b, 1) gives "5", the last digit becomes "49". So 10.125
                    // becomes 10.1249, which Round takes to 10.12 rather than 10.13.
                    if (b.Length == 3 && Helpers.Right(b, 1) == "5")
                    {
                        b = b.Substring(0, 2) + "49";
                        exTaxPrice = Convert.ToDecimal(exTaxPriceString.Split('.')[0] + "." + b, CultureInfo.InvariantCulture);
                    }
                }
            }

            return negative ? exTaxPrice * -1 : exTaxPrice;
        }

        /// <summary>
        /// Money rounding to two places with midpoint away from zero, so 2.345 becomes 2.35 and
        /// −2.345 becomes −2.35. The default banker's rounding would give 2.34.
        /// </summary>
        public static decimal Round(decimal Price)
        {
            return Math.Round(Price, 2, MidpointRounding.AwayFromZero);
        }

        /// <summary>
        /// Same midpoint rule, at a chosen number of places.
        /// </summary>
        public static decimal Round(decimal Price, int DecimalPlaces)
        {
            return Math.Round(Price, DecimalPlaces, MidpointRounding.AwayFromZero);
        }
    }
}
