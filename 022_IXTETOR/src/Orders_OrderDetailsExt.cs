/*
 * Extends Orders with a typed row over the order-details table and a calculator for order totals.
 * OrderDetailDataRow reads and writes columns by name, turning DBNull into null for nullable
 * values and back, and its constructor gives the string columns empty defaults. Totaliser collects
 * GenericItem entries through AddItem and works out net, tax and gross totals on demand, rounding
 * per item or per line according to TaxcalculationMode. Items with SKU -100 count as loyalty-point
 * discounts. When discounts are not ignored, an order-level discount is folded in, made of a fixed
 * amount plus a percentage of the gross without discounts. Nothing is cached, so every total
 * reflects the items and mode at the time of the call.
 */
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;

namespace IXTETOR
{
    public static partial class Orders
    {
        /// <summary>
        /// Getters cast the stored value directly, so OrderDetailsId and StatusId throw
        /// InvalidCastException on a DBNull column. Nullable setters write DBNull.Value for null,
        /// so IsNull sees the column as empty afterwards.
        /// </summary>
        public class OrderDetailDataRow : global::System.Data.DataRow
        {
            public int OrderDetailsId
            {
                get { return (int)this["OrderDetailsId"]; }
                set { this["OrderDetailsId"] = value; }
            }
            public int? OrderNo
            {
                get { return IsNull("OrderNo") ? (int?)null : (int?)this["OrderNo"]; }
                set { this["OrderNo"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public string Manufacturer
            {
                get { return (string)this["Manufacturer"]; }
                set { this["Manufacturer"] = value; }
            }
            public string ElementDescription
            {
                get { return (string)this["ElementDescription"]; }
                set { this["ElementDescription"] = value; }
            }
            public int? StockCode
            {
                get { return IsNull("StockCode") ? (int?)null : (int?)this["StockCode"]; }
                set { this["StockCode"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public int? Quantity
            {
                get { return IsNull("Quantity") ? (int?)null : (int?)this["Quantity"]; }
                set { this["Quantity"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public string Free
            {
                get { return (string)this["Free"]; }
                set { this["Free"] = value; }
            }
            public int? StockLevel
            {
                get { return IsNull("StockLevel") ? (int?)null : (int?)this["StockLevel"]; }
                set { this["StockLevel"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public decimal? UnitPrice
            {
                get { return IsNull("UnitPrice") ? (decimal?)null : (decimal?)this["UnitPrice"]; }
                set { this["UnitPrice"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public decimal? BuyPrice
            {
                get { return IsNull("BuyPrice") ? (decimal?)null : (decimal?)this["BuyPrice"]; }
                set { this["BuyPrice"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public int StatusId
            {
                get { return (int)this["StatusId"]; }
                set { this["StatusId"] = value; }
            }
            public string Spare
            {
                get { return (string)this["Spare"]; }
                set { this["Spare"] = value; }
            }
            public string TaxCode
            {
                get { return (string)this["TaxCode"]; }
                set { this["TaxCode"] = value; }
            }
            public int? TaxId
            {
                get { return IsNull("TaxId") ? (int?)null : (int?)this["TaxId"]; }
                set { this["TaxId"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public decimal? TaxRate
            {
                get { return IsNull("TaxRate") ? (decimal?)null : (decimal?)this["TaxRate"]; }
                set { this["TaxRate"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public string Comments
            {
                get { return (string)this["Comments"]; }
                set { this["Comments"] = value; }
            }
            public bool? Allocatable
            {
                get { return IsNull("Allocatable") ? (bool?)null : (bool?)this["Allocatable"]; }
                set { this["Allocatable"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public int? ParentId
            {
                get { return IsNull("ParentId") ? (int?)null : (int?)this["ParentId"]; }
                set { this["ParentId"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public int? ExParentId
            {
                get { return IsNull("ExParentId") ? (int?)null : (int?)this["ExParentId"]; }
                set { this["ExParentId"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public int? ExOrderDetailsId
            {
                get { return IsNull("ExOrderDetailsId") ? (int?)null : (int?)this["ExOrderDetailsId"]; }
                set { this["ExOrderDetailsId"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }
            public int? SortOrder
            {
                get { return IsNull("SortOrder") ? (int?)null : (int?)this["SortOrder"]; }
                set { this["SortOrder"] = value.HasValue ? (object)value.Value : global::System.DBNull.Value; }
            }

            internal OrderDetailDataRow(global::System.Data.DataRowBuilder builder)
                : base(builder)
            {
                // Every string column that holds no value starts as an empty string. A (string) cast on DBNull throws,
                // so these defaults let the getters be read on a new row before anything is
                // assigned. A row built without a record yet has no values to keep.
                bool hasRecord = HasVersion(global::System.Data.DataRowVersion.Default);
                if (!hasRecord || IsNull("Manufacturer")) Manufacturer = string.Empty;
                if (!hasRecord || IsNull("ElementDescription")) ElementDescription = string.Empty;
                if (!hasRecord || IsNull("Spare")) Spare = string.Empty;
                if (!hasRecord || IsNull("Comments")) Comments = string.Empty;               
                if (!hasRecord || IsNull("TaxCode")) TaxCode = string.Empty;
                if (!hasRecord || IsNull("Free")) Free = string.Empty;                
            }
        }

        /// <summary>
        /// Every public total is recomputed from _items on each call, so adding an item or changing
        /// TaxcalculationMode changes every later result.
        /// </summary>
        public class Totaliser
        {
            public Config.Finance.TaxcalculationModes TaxcalculationMode { get; set; }
            private readonly decimal _orderFixedDiscountGross;
            private readonly decimal _orderPercentageDiscountGross;

            private readonly List<GenericItem> _items;

            /// <summary>
            /// A null discount becomes 0, so with both omitted OrderTotalDiscountGross yields 0 and
            /// the order discount adds nothing.
            /// </summary>
            public Totaliser(Config.Finance.TaxcalculationModes taxCalculationMode, decimal? orderFixedDiscountGross = null, decimal? orderPercentageDiscountGross = null)
            {
                _orderFixedDiscountGross = orderFixedDiscountGross ?? 0.0m;
                _orderPercentageDiscountGross = orderPercentageDiscountGross ?? 0.0m;
                TaxcalculationMode = taxCalculationMode;
                _items = new List<GenericItem>();
            }

            public void AddItem(GenericItem item)
            {
                _items.Add(item);
            }

            /// <summary>
            /// Any mode other than PerItem or PerLine adds nothing per item, leaving net at 0
            /// before the discount step.
            /// </summary>
            public decimal NetTotal(bool ignoreDiscounts = false)
            {
                var net = 0.0m;
                foreach(var i in _items)
                {
                    switch (TaxcalculationMode)
                    {
                        case Config.Finance.TaxcalculationModes.PerItem:
                            // PerItem rounds the unit price before multiplying, e.g. price 10 and
                            // quantity 3 add 30.
                            net += Maths.Round(i.Price) * i.Quantity;
                            break;
                        case Config.Finance.TaxcalculationModes.PerLine:
                            // PerLine rounds once per line, after multiplying price by quantity.
                            net += Maths.Round(i.Price * i.Quantity);
                            break;
                    }
                }

                // With ignoreDiscounts the loyalty-point lines, already summed above, are taken
                // back out. Otherwise they stay in and the order discount net is added. The true
                // branch must not reach the order-discount methods, because
                // OrderTotalDiscountGross and TaxProportion call NetTotal(true), and doing so
                // would recurse without end.
                return ignoreDiscounts
                    ? net -LoyaltyPointsDiscountNetTotal()
                    : net +OrderTotalDiscountNet();
            }

            public decimal TaxTotal(bool ignoreDiscounts = false)
            {
                var tax = 0.0m;
                switch (TaxcalculationMode)
                {
                    case Config.Finance.TaxcalculationModes.PerItem:
                        tax = VatPerItem();
                        break;
                    case Config.Finance.TaxcalculationModes.PerLine:
                        // Each line's tax is its rounded gross minus its rounded net, e.g. price
                        // 10, 20 percent and quantity 3 give 36 - 30 = 6.
                        tax = Maths.Round(_items.Sum(x => ItemGross(x.Price, x.TaxPercentage, x.Quantity) - ItemNet(x.Price, x.Quantity)));
                        break;
                }

                // Same split as NetTotal: the true branch removes loyalty-point tax and must stay
                // free of order-discount calls.
                return ignoreDiscounts
                    ? tax - LoyaltyPointsDiscountTaxTotal()
                    : tax +OrderTotalDiscountTax();
            }

            /// <summary>
            /// Rounds once, over the whole line including quantity.
            /// </summary>
            private decimal ItemGross(decimal price, decimal taxPercentage, decimal qty)
            {
                return Maths.Round((price + price * taxPercentage / 100) * qty);
            }

            private decimal ItemNet(decimal price, decimal qty)
            {
                return Maths.Round(price * qty);
            }

            /// <summary>
            /// Both parts use the same flag, so GrossTotal(true) excludes loyalty-point lines and
            /// the order discount, and GrossTotal() includes both.
            /// </summary>
            public decimal GrossTotal(bool ignoreDiscounts = false)
            {
                return NetTotal(ignoreDiscounts) + TaxTotal(ignoreDiscounts);
            }

            /// <summary>
            /// SKU -100 marks a loyalty-point line. The products are summed and rounded once, not
            /// per line.
            /// </summary>
            public decimal LoyaltyPointsDiscountNetTotal()
            {
                return Maths.Round(_items.Where(x => x.SKU == -100).Sum(x => x.Price * x.Quantity));
            }

            public decimal LoyaltyPointsDiscountTaxTotal()
            {
                var tax = 0.0m;
                switch (TaxcalculationMode)
                {
                    case Config.Finance.TaxcalculationModes.PerItem:
                        return DiscountVatPerItem();
                    case Config.Finance.TaxcalculationModes.PerLine:
                        return Maths.Round(_items.Where(x => x.SKU == -100).Sum(x => ItemGross(x.Price, x.TaxPercentage, x.Quantity) - ItemNet(x.Price, x.Quantity)));

                }

                // Reached only for a mode with no case above, giving 0.
                return tax;
            }

            public decimal LoyaltyPointsDiscountGrossTotal()
            {
                return LoyaltyPointsDiscountNetTotal() + LoyaltyPointsDiscountTaxTotal();
            }

            /// <summary>
            /// Tax per unit is the rounded price-plus-tax minus the unrounded price, then scaled by
            /// quantity. E.g. price 10, 20 percent and quantity 3: 10 + 2 = 12, 12 - 10 = 2, times
            /// 3 gives 6.
            /// </summary>
            private decimal VatPerItem()
            {
                var vat = 0.0m;
                foreach (var item in _items)
                {
                    var exVat = item.Price;
                    var tax = exVat * item.TaxPercentage / 100;
                    var taxDifference = Maths.Round(Maths.Round(exVat + tax) - exVat) * item.Quantity;
                    vat += taxDifference;
                }

                return vat;
            }

            /// <summary>
            /// Same per-unit calculation as VatPerItem, limited to loyalty-point lines.
            /// </summary>
            private decimal DiscountVatPerItem()
            {
                var vat = 0.0m;
                foreach (var item in _items)
                {
                    if (item.SKU != -100) continue;
                    var exVat = item.Price;
                    var tax = exVat * item.TaxPercentage / 100;
                    var taxDifference = Maths.Round(Maths.Round(exVat + tax) - exVat) * item.Quantity;
                    vat += taxDifference;
                }

                return vat;
            }

            /// <summary>
            /// Net part of the order discount is its gross minus the tax share from
            /// OrderTotalDiscountTax.
            /// </summary>
            public decimal OrderTotalDiscountNet()
            {
                return Maths.Round(OrderTotalDiscountGross() - OrderTotalDiscountTax());
            }

            public decimal OrderTotalDiscountTax()
            {
                // A proportion of -1 would make the divisor below zero. This branch returns 0,
                // since gross minus itself is 0.
                if (TaxProportion() == -1) return Maths.Round(OrderTotalDiscountGross() - OrderTotalDiscountGross());
                // Splits the gross discount by the undiscounted tax-to-net ratio. E.g. gross -12
                // and proportion 0.2: -12 - (-12 / 1.2) = -2 tax, which leaves -10 net.
                return Maths.Round(OrderTotalDiscountGross() - OrderTotalDiscountGross() / (1.0m + TaxProportion()));
            }

            public decimal OrderTotalDiscountGross()
            {
                // The percentage applies to the gross without any discounts and is negated, e.g.
                // gross 120 at 10 percent gives -12. The fixed amount is added with whatever sign
                // it was given.
                var orderDiscountGrossPercentage = GrossTotal(true) * (_orderPercentageDiscountGross / 100) * -1;
                return Maths.Round(_orderFixedDiscountGross + orderDiscountGrossPercentage);
            }

            public decimal TaxProportion()
            {
                // Returns 0 when there is no net, which avoids dividing by zero. Both totals
                // exclude every discount.
                if (NetTotal(true) == 0) return 0.0m;
                return TaxTotal(true) / NetTotal(true);
            }

            /// <summary>
            /// Passes the gross with discounts applied, together with the sum of the order-level
            /// and loyalty-point gross discounts.
            /// </summary>
            public decimal DiscountProportion()
            {
                //this overall percentage of the bill total which the overall discounts represent
                return GetDiscountProportionOfTotal(GrossTotal(), OrderTotalDiscountGross() + LoyaltyPointsDiscountGrossTotal());
            }

            /// <summary>
            /// One priced entry: Quantity is decimal, so fractional amounts pass through unchanged
            /// into every product above.
            /// </summary>
            public class GenericItem
            {
                public decimal Quantity { get; set; }
                public decimal Price { get; set; }
                public decimal TaxPercentage { get; set; }
                /// <summary>
                /// The value -100 puts the item into the loyalty-point discount totals.
                /// </summary>
                public int SKU { get; set; }
            }
        }

        /// <summary>
        /// Signature for handlers of row changes in the order-details table.
        /// </summary>
        public delegate void OrderDetailRowChangedDlgt(OrderDetailsDataTable sender, OrderDetailRowChangedEventArgs args);
    }
}
