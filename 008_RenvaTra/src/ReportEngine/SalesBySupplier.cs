/*
 * Builds a sales report, grouped by supplier and then by product, as one XML tree that is produced
 * while the object is constructed. The constructor stores the date range and then calls
 * ReportLoad, which builds a header, a body and a summary in that order. The body reads flat
 * order-line rows through ReportData, groups them and totals quantity, ex-tax price and gross
 * profit overall, for retail lines and for trade-margin lines. The summary only adds up the
 * supplier-group totals already written into the body, so it does not query the database itself.
 */
using System;
using System.Linq;
using IXTETOR;
using IXTETOR.db;
using System.Xml.Linq;

namespace RenvaTra.ReportEngine
{
    public class SalesBySupplier : Report
    {
        /// <summary>
        /// These instances hold no data, since none of their fields are set in this class. They
        /// appear only inside the expressions passed to pn, which supply element names.
        /// </summary>
        private readonly Order        Order        = new Order();
        private readonly OrderDetail  OrderDetail  = new OrderDetail();
        private readonly Supplier     Supplier     = new Supplier();

        /// <summary>
        /// Like the entity instances above, these layout objects are used only inside pn
        /// expressions. The same expression must be used wherever an element is written and later
        /// read back.
        /// </summary>
        private readonly HeaderLayout Header       = new HeaderLayout();
        private readonly BodyLayout   Body         = new BodyLayout();
        private readonly SummaryLayout Summary     = new SummaryLayout();

        /// <summary>
        /// Both bounds are inclusive in the ReportData query. If DateOrdered carries a time, an
        /// EndDate of 31/03 00:00 leaves out orders placed later on 31/03.
        /// </summary>
        private DateTime StartDate { get; set; }
        private DateTime EndDate   { get; set; }

        public SalesBySupplier(DateTime start_date, DateTime end_date)
        {
            ReportType = IXTETOR.Reports.ReportTypeLookup.SalesBySupplier;
            // The dates must be set before ReportLoad runs, because both the header and the
            // ReportData query read them.
            StartDate  = start_date;
            EndDate    = end_date;
            ReportXML  = ReportLoad();
        }

        /// <summary>
        /// One row per product line of the orders dated in the range, with the product's supplier,
        /// whether the order used trade margins, and the line's prices and quantity.
        /// </summary>
        private XElement ReportData
        {
            get
            {
                // The context is disposed when this block ends, so the query has to be
                // materialised by ToList inside it.
                using (var context = new PelviriaEntities())
                {
                    // Lines without a SKU are dropped here, which is what makes Sku.Value below
                    // safe to read.
                    var lines = context.OrderDetails
                        .Where(od => od.Order.DateOrdered >= StartDate && od.Order.DateOrdered <= EndDate && od.Sku != null)
                        .Select(od => new
                        {
                            SupplierName = od.Product.Supplier.Name,
                            Sku = od.Sku.Value,
                            od.Product.Description,
                            od.Order.UseTradeMargins,
                            od.UnitPrice,
                            od.BuyPrice,
                            od.Qty
                        }).ToList();

                    // Each order line becomes one row element, named by the same expression that
                    // ReportBody passes to Elements, so the two must stay in step. Null prices and
                    // quantities are written as 0, so the later decimal and int casts always find
                    // a number. A null UseTradeMargins gives an empty element, and the sums in
                    // ReportBody count such a line as retail.
                    return new XElement(typeof(Report).Name,
                        from l in lines
                        select new XElement(pn(() => Body.Group.Row),
                            new XElement(pn(() => Supplier), l.SupplierName),
                            new XElement(pn(() => Body.Group.Row.ProductSKU), l.Sku),
                            new XElement(pn(() => Body.Group.Row.ProductDescription), l.Description),
                            new XElement(pn(() => Order.UseTradeMargins), l.UseTradeMargins),
                            new XElement(pn(() => OrderDetail.UnitPrice), l.UnitPrice ?? 0),
                            new XElement(pn(() => OrderDetail.BuyPrice), l.BuyPrice ?? 0),
                            new XElement(pn(() => OrderDetail.Qty), (int)(l.Qty ?? 0))));
                }
            }
        }

        /// <summary>
        /// Its fields are not assigned anywhere. Their members appear only in the pn expressions
        /// that name the header elements.
        /// </summary>
        private class HeaderLayout
        {
            public DateTime StartDate;
            public DateTime EndDate;
            public DateTime PrintDate;
            public string   CompanyName;
        }

        /// <summary>
        /// Describes the nesting the body uses: Group holds per-supplier totals, and Row holds the
        /// same totals for one product within that supplier. The values are written straight into
        /// XElements, not into these fields.
        /// </summary>
        private class BodyLayout
        {
            public GroupLayout Group = new GroupLayout();

            public class GroupLayout
            {
                public string GroupName;
                public decimal AverageMargin;
                public int Quantity;
                public decimal ExTaxPrice;
                public int RetailQuantity;
                public decimal RetailExTaxPrice;
                public int TradeQuantity;
                public decimal TradeExTaxPrice;
                public decimal GrossProfit;
                public decimal RetailGrossProfit;
                public decimal TradeGrossProfit;

                public RowLayout Row = new RowLayout();

                public class RowLayout
                {
                    public int ProductSKU;
                    public string ProductDescription;
                    public int Quantity;
                    public decimal ExTaxPrice;
                    public int RetailQuantity;
                    public decimal RetailExTaxPrice;
                    public int TradeQuantity;
                    public decimal TradeExTaxPrice;
                    public decimal GrossProfit;
                    public decimal RetailGrossProfit;
                    public decimal TradeGrossProfit;
                }
            }
        }

        /// <summary>
        /// The totals here are named to match the group totals in the body, because ReportSummary
        /// looks up each group's element by these names.
        /// </summary>
        private class SummaryLayout
        {
            public int Quantity;
            public decimal ExTaxPrice;
            public int RetailQuantity;
            public decimal RetailExTaxPrice;
            public int TradeQuantity;
            public decimal TradeExTaxPrice;
            public decimal GrossProfit;
            public decimal RetailGrossProfit;
            public decimal TradeGrossProfit;
        }

        #region Report Layout definition

        /// <summary>
        /// Both range dates are written day-first with no time. The print time is taken when the
        /// report is constructed, not when it is displayed.
        /// </summary>
        private XElement ReportHeader()
        {
            return new XElement(pn( () => Header),
                new XElement(pn( () => Header.StartDate)   , StartDate.ToString("dd/MM/yyyy")),
                new XElement(pn( () => Header.EndDate)     , EndDate.ToString("dd/MM/yyyy")),
                new XElement(pn( () => Header.PrintDate)   , DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")),
                new XElement(pn( () => Header.CompanyName) , IXTETOR.Config.FullCompanyName())
                );
        }

        private XElement ReportBody()
        {
            // With is_trade null, this adds field s over every row in the group. Otherwise it adds
            // only the rows whose trade flag equals is_trade. For example, take Qty values 2
            // (trade "true"), 3 (trade "false") and 5 (trade empty): null gives 10, true gives 2
            // and false gives 8.
            var sum_field = new Func<IGrouping<string, XElement>, string, bool?, decimal?>(delegate(IGrouping<string, XElement> g, string s, bool? is_trade)
            {
                if (is_trade == null)
                    return g.Sum(x => (decimal)x.Element(s));
                bool trade = is_trade ?? true;
                // A row counts as trade only when its flag element is non-empty and parses as
                // true. The expression !(trade ^ use_trade) is true when the two flags are equal,
                // so retail totals pick up both false and empty flags.
                return g.Select(r => new { r, use_trade = (!string.IsNullOrEmpty((string)r.Element(pn(() => Order.UseTradeMargins))) && (bool)r.Element(pn(() => Order.UseTradeMargins))) })
                        .Sum(a => !(trade ^ a.use_trade) ? (decimal)a.r.Element(s) : 0.0M);
            });
            // Uses the same retail and trade split as sum_field, but each line's value comes from
            // Maths.RoundedExTaxPrice applied to that line's unit price and quantity. The per-line
            // results are then added, so the price is worked out line by line rather than on
            // summed figures.
            var sum_price = new Func<IGrouping<string, XElement>, bool?, decimal?>(delegate(IGrouping<string, XElement> g, bool? is_trade)
            {
                // The quantity text is parsed as int and then widened to float, which is the type
                // RoundedExTaxPrice takes here.
                if (is_trade == null)
                    return g.Sum(x => Maths.RoundedExTaxPrice(
                                        (decimal)x.Element(pn(() => OrderDetail.UnitPrice)) , 
                                        (float)(int)x.Element(pn(() => OrderDetail.Qty)) ));
                bool trade = is_trade ?? true;
                return g.Select(r => new { r, use_trade = (!string.IsNullOrEmpty((string)r.Element(pn(() => Order.UseTradeMargins))) && (bool)r.Element(pn(() => Order.UseTradeMargins))) })
                        .Sum(a => !(trade ^ a.use_trade) ? Maths.RoundedExTaxPrice(
                                                            (decimal)a.r.Element(pn(() => OrderDetail.UnitPrice)), 
                                                            (float)(int)a.r.Element(pn(() => OrderDetail.Qty))) : 0.0M);
            });
            // Works like sum_price, but each line's value comes from Maths.RoundedGrossProfit
            // applied to its unit price, buy price and quantity.
            var sum_profit = new Func<IGrouping<string, XElement>, bool?, decimal?>(delegate(IGrouping<string, XElement> g, bool? is_trade)
            {
                if (is_trade == null)
                    return g.Sum(x => Maths.RoundedGrossProfit(
                                        (decimal)x.Element(pn(() => OrderDetail.UnitPrice)) , 
                                        (decimal)x.Element(pn(() => OrderDetail.BuyPrice)) , 
                                        (float) (int)x.Element(pn(() => OrderDetail.Qty)) ));
                bool trade = is_trade ?? true;
                return g.Select(r => new { r, use_trade = (!string.IsNullOrEmpty((string)r.Element(pn(() => Order.UseTradeMargins))) && (bool)r.Element(pn(() => Order.UseTradeMargins))) })
                        .Sum(a => !(trade ^ a.use_trade) ? Maths.RoundedGrossProfit(
                                                            (decimal)a.r.Element(pn(() => OrderDetail.UnitPrice)), 
                                                            (decimal)a.r.Element(pn(() => OrderDetail.BuyPrice)), 
                                                            (float) (int)   a.r.Element(pn(() => OrderDetail.Qty))) : 0.0M);
            });

            // The rows are sorted by supplier before grouping, and grouping keeps the order in
            // which keys are first seen, so the supplier groups come out in supplier-name order.
            // The average margin uses the group's gross profit and ex-tax price. Inside each group
            // the rows are grouped again by SKU, and the SKUs are ordered as strings, so "100"
            // comes before "20". A product's description is taken from the first row in its SKU
            // group. The GroupName attribute becomes empty when the supplier key is null.
            return new XElement(pn(() => Body),
                      from row in ReportData.Elements(pn(() => Body.Group.Row))
                      let supplier = (string)row.Element(pn(() => Supplier))
                      orderby supplier
                      group row by supplier into supplier_group
                      let group_cost = sum_field(supplier_group, pn(() => OrderDetail.BuyPrice), null)
                      let group_price = sum_field(supplier_group, pn(() => OrderDetail.UnitPrice), null)
                      let group_qty = sum_field(supplier_group, pn(() => OrderDetail.Qty), null)
                      let group_ex_tax_price = sum_price(supplier_group, null)
                      let group_gross_profit = sum_profit(supplier_group, null)
                      let group_retail_qty = sum_field(supplier_group, pn(() => OrderDetail.Qty), false)
                      let group_retail_price = sum_price(supplier_group, false)
                      let group_retail_gross_profit = sum_profit(supplier_group, false)
                      let group_trade_qty = sum_field(supplier_group, pn(() => OrderDetail.Qty), true)
                      let group_trade_price = sum_price(supplier_group, true)
                      let group_trade_gross_profit = sum_profit(supplier_group, true)
                      let group_average_margin = Maths.RoundedAverageMargin(group_gross_profit , group_ex_tax_price)
                      select new XElement(pn(() => Body.Group)
                                , new XAttribute(pn(() => Body.Group.GroupName), supplier_group.Key ?? string.Empty)
                                , new XElement(pn(() => Body.Group.AverageMargin), group_average_margin)
                                , new XElement(pn(() => Body.Group.Quantity), group_qty)
                                , new XElement(pn(() => Body.Group.ExTaxPrice), group_ex_tax_price)
                                , new XElement(pn(() => Body.Group.RetailQuantity), group_retail_qty)
                                , new XElement(pn(() => Body.Group.RetailExTaxPrice), group_retail_price)
                                , new XElement(pn(() => Body.Group.TradeQuantity), group_trade_qty)
                                , new XElement(pn(() => Body.Group.TradeExTaxPrice), group_trade_price)
                                , new XElement(pn(() => Body.Group.GrossProfit), group_gross_profit)
                                , new XElement(pn(() => Body.Group.RetailGrossProfit), group_retail_gross_profit)
                                , new XElement(pn(() => Body.Group.TradeGrossProfit), group_trade_gross_profit)
                                , from supplier_row in supplier_group
                                  let product_sku = (string)supplier_row.Element(pn(() => Body.Group.Row.ProductSKU))
                                  orderby product_sku
                                  group supplier_row by product_sku into product_group
                                  let product_description = product_group.ElementAt(0).Element(pn(() => Body.Group.Row.ProductDescription))
                                  let sub_cost = sum_field(product_group, pn(() => OrderDetail.BuyPrice), null)
                                  let sub_price = sum_field(product_group, pn(() => OrderDetail.UnitPrice), null)
                                  let sub_qty = sum_field(product_group, pn(() => OrderDetail.Qty), null)
                                  let sub_ex_tax_price = sum_price(product_group, null)
                                  let sub_gross_profit = sum_profit(product_group, null)
                                  let sub_retail_qty = sum_field(product_group, pn(() => OrderDetail.Qty), false)
                                  let sub_retail_price = sum_price(product_group, false)
                                  let sub_retail_gross_profit = sum_profit(product_group, false)
                                  let sub_trade_qty = sum_field(product_group, pn(() => OrderDetail.Qty), true)
                                  let sub_trade_price = sum_price(product_group, true)
                                  let sub_trade_gross_profit = sum_profit(product_group, true)
                                  select new XElement(pn(() => Body.Group.Row)
                                             , new XElement(pn(() => Body.Group.Row.ProductSKU), product_group.Key)
                                             , new XElement(pn(() => Body.Group.Row.ProductDescription), product_description)
                                             , new XElement(pn(() => Body.Group.Row.Quantity), sub_qty)
                                             , new XElement(pn(() => Body.Group.Row.ExTaxPrice), sub_ex_tax_price)
                                             , new XElement(pn(() => Body.Group.Row.RetailQuantity), sub_retail_qty)
                                             , new XElement(pn(() => Body.Group.Row.RetailExTaxPrice), sub_retail_price)
                                             , new XElement(pn(() => Body.Group.Row.TradeQuantity), sub_trade_qty)
                                             , new XElement(pn(() => Body.Group.Row.TradeExTaxPrice), sub_trade_price)
                                             , new XElement(pn(() => Body.Group.Row.GrossProfit), sub_gross_profit)
                                             , new XElement(pn(() => Body.Group.Row.RetailGrossProfit), sub_retail_gross_profit)
                                             , new XElement(pn(() => Body.Group.Row.TradeGrossProfit), sub_trade_gross_profit))
                                )
                             );
        }

        private XElement ReportSummary(XElement report_body)
        {
            // Casting a missing element to decimal? gives null, and Sum over nullable decimals
            // skips nulls. A field no group has therefore totals 0, and a body with no groups
            // gives 0 for every total.
            var sum_field = new Func<XElement, string, decimal?>((x, s) => 
                            x.Elements(pn(() => Body.Group))
                                      .Select(r => new { r, field = (decimal?)r.Element(s)})
                                      .Sum(a => a.field));
            // Every summary total is the sum of the matching element across the supplier groups,
            // not across the product rows. This keeps the summary consistent with the group
            // figures.
            return new XElement(pn(() => Summary)
                      , new XElement(pn(() => Summary.Quantity), sum_field(report_body , pn(() => Summary.Quantity)))
                      , new XElement(pn(() => Summary.ExTaxPrice), sum_field(report_body , pn(() => Summary.ExTaxPrice)))
                      , new XElement(pn(() => Summary.RetailQuantity), sum_field(report_body , pn(() => Summary.RetailQuantity)))
                      , new XElement(pn(() => Summary.RetailExTaxPrice), sum_field(report_body , pn(() => Summary.RetailExTaxPrice)))
                      , new XElement(pn(() => Summary.TradeQuantity), sum_field(report_body , pn(() => Summary.TradeQuantity)))
                      , new XElement(pn(() => Summary.TradeExTaxPrice), sum_field(report_body , pn(() => Summary.TradeExTaxPrice)))
                      , new XElement(pn(() => Summary.GrossProfit), sum_field(report_body , pn(() => Summary.GrossProfit)))
                      , new XElement(pn(() => Summary.RetailGrossProfit), sum_field(report_body , pn(() => Summary.RetailGrossProfit)))
                      , new XElement(pn(() => Summary.TradeGrossProfit), sum_field(report_body , pn(() => Summary.TradeGrossProfit)))
                       );
        }

        private XElement ReportLoad()
        {
            XElement header  = ReportHeader();
            // The body has to be built before the summary, because ReportSummary only reads the
            // group totals inside it. This is also the only point where ReportData runs its query.
            XElement body    = ReportBody();
            XElement summary = ReportSummary(body);

            // The root element is named after the Report type, the same name ReportData gives its
            // intermediate root.
            return new XElement(typeof(Report).Name
                          , header
                          , body
                          , summary);
        }

        #endregion
    }
}
