/*
 * Builds a stock valuation report as XML at construction: a header with print date and company
 * name, a body row per product category totalling cost, retail and trade value of stocked
 * products, and a summary adding up the body columns. ReportData turns database products into Row
 * elements, ReportBody groups them by category description, and ReportSummary totals the finished
 * body. Element names come from nameof on the layout classes and the Product field, so renaming
 * those members changes the XML.
 */
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using System.Xml.Linq;
using static IXTETOR.Reports;
using static IXTETOR.Products;

namespace RenvaTra.ReportEngine {
    public class TotalValueOfStock : Report {

        /// <summary>
        /// Used only through nameof, so row lookups read elements named CostPrice, RetailMargin,
        /// TradeMargin and StockLevel; these must match the anonymous member names in ReportData.
        /// </summary>
        private readonly IXTETOR.db.Product Product = new IXTETOR.db.Product();
        /// <summary>
        /// The layout classes supply element names through nameof, e.g. nameof(Body.Row) gives Row.
        /// </summary>
        private readonly HeaderLayout Header = new HeaderLayout();
        private readonly BodyLayout Body = new BodyLayout();
        private readonly SummaryLayout Summary = new SummaryLayout();

        private class HeaderLayout {

            public DateTime PrintDate;
            public string CompanyName;

        }

        private class BodyLayout {

            public readonly RowLayout Row = new RowLayout();

            public class RowLayout {

                public string ProductCategory;
                public decimal CostValue;
                public decimal TradeValue;
                public decimal RetailValue;
            }
        }

        private class SummaryLayout {

            public decimal CostValue;
            public decimal TradeValue;
            public decimal RetailValue;
        }

        public TotalValueOfStock() {

            // The whole report, database reads included, is built here in the constructor.
            ReportType = ReportTypeLookup.TotalValueOfStock;
            ReportXML = ReportLoad();
        }

        private XElement ReportData {
            get {
                // Each read of this property opens a new context and runs the query again;
                // ReportBody reads it once per category.
                using (var context = new PelviriaEntities()) {

                    // Products with a null stock level are dropped, so StockLevel is never empty
                    // in the XML.
                    var queryable = context.Products.Where(p => p.SKU != -100 && p.StockLevel != null && p.StockLevel > 0);

                    // ToList runs the query while the context is still open, before the using
                    // block disposes it.
                    var converted = queryable.Select(p => new {
                        ProductSKU = p.SKU,
                        ProductCategory = p.ProductCategory.Description,
                        CostPrice = p.CostPrice,
                        StockLevel = p.StockLevel,
                        RetailMargin = p.RetailMargin,
                        TradeMargin = p.TradeMargin
                    }).ToList();

                    // Null values such as a missing margin become empty self-closing elements,
                    // which ReportBody tests with IsEmpty.
                    var details = new XElement(
                        typeof(Report).Name,
                        from row in converted
                        select new XElement(nameof(Body.Row),
                            new XElement(nameof(row.ProductSKU), row.ProductSKU),
                            new XElement(nameof(row.ProductCategory), row.ProductCategory),
                            new XElement(nameof(row.CostPrice), row.CostPrice),
                            new XElement(nameof(row.StockLevel), row.StockLevel),
                            new XElement(nameof(row.RetailMargin), row.RetailMargin),
                            new XElement(nameof(row.TradeMargin), row.TradeMargin)
                        )
                    );
                    return (details);
                }
            }
        }

        /// <summary>
        /// The date is taken when the report is built, in day/month/year form.
        /// </summary>
        private XElement ReportHeader() => new XElement(nameof(Header), new XElement(nameof(Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy")), new XElement(nameof(Header.CompanyName), IXTETOR.Config.FullCompanyName()));

        private XElement ReportBody() {

            var sum_retail_value = new Func<IEnumerable<XElement>, double?>(
                    g => g.Sum(x => {
                        var cost_price = (double?)x.Element(nameof(Product.CostPrice)) ?? 0;
                        // IsEmpty is tested first because casting an empty element to double?
                        // would parse an empty string; a null margin therefore counts as 0. The ??
                        // binds tighter than ?:, so it only guards the cast.
                        var margin = x.Element(nameof(Product.RetailMargin)).IsEmpty ? 0 : (double?)x.Element(nameof(Product.RetailMargin)) ?? 0;
                        var stock_level = (int?)x.Element(nameof(Product.StockLevel)) ?? 0;
                        // Each product's value comes from ExTaxPrice; Sum adds them across the
                        // category.
                        return IXTETOR.Maths.ExTaxPrice(cost_price, margin, stock_level);
                    })
            );

            var sum_trade_value = new Func<IEnumerable<XElement>, double?>(
                    g => g.Sum(x => {
                        var cost_price = (double?)x.Element(nameof(Product.CostPrice)) ?? 0;
                        var margin = x.Element(nameof(Product.TradeMargin)).IsEmpty ? 0 : (double?)x.Element(nameof(Product.TradeMargin)) ?? 0;
                        var stock_level = (int?)x.Element(nameof(Product.StockLevel)) ?? 0;
                        return IXTETOR.Maths.ExTaxPrice(cost_price, margin, stock_level);
                    })
            );

            var sum_cost_value = new Func<IEnumerable<XElement>, double?>(
                    g => g.Sum(x => {
                        var cost_price = (double?)x.Element(nameof(Product.CostPrice)) ?? 0;
                        var stock_level = (int?)x.Element(nameof(Product.StockLevel)) ?? 0;
                        // Example: cost price 2.5 with stock level 4 adds 10 to the category.
                        return cost_price * stock_level;
                    })
            );

            // Sorting these categories by Description sets the order of the body rows.
            List<IXTETOR.db.ProductCategory> list = Categories.List(false, null);
            // Products are matched to categories by description text, so a product whose
            // description is in no listed category is not counted, and a category with no products
            // still gets a row whose sums are 0.
            return new XElement(nameof(Body), (
                from category in (from product_category in list orderby product_category.Description select product_category)
                let category_group = ReportData.Elements(nameof(Body.Row)).Where(x => (string)x.Element(nameof(Body.Row.ProductCategory)) == category.Description)
                let cost_value = sum_cost_value(category_group)

                let retail_value = sum_retail_value(category_group)

                let trade_value = sum_trade_value(category_group)
                select
                    new XElement(nameof(Body.Row),
                    new XElement(nameof(Body.Row.ProductCategory), category.Description),
                    new XElement(nameof(Body.Row.CostValue), cost_value),
                    new XElement(nameof(Body.Row.RetailValue), retail_value),
                    new XElement(nameof(Body.Row.TradeValue), trade_value)
                )
                ));
        }

        private XElement ReportSummary(XElement report_body) {

            // Reads each Row's named element as decimal, taking a missing element as 0; e.g.
            // CostValue rows of 10.5 and 4 give 14.5.
            var sum_values = new Func<XElement, string, decimal?>(
                (x, s) => x.Elements(nameof(Body.Row)).Select(r => new { r, value = (decimal?)r.Element(s) ?? 0.0m }).Select(a => a.value).Sum()
            );

            return new XElement(nameof(Summary),
                new XElement(nameof(Summary.CostValue), sum_values(report_body, nameof(Summary.CostValue))),
                new XElement(nameof(Summary.RetailValue), sum_values(report_body, nameof(Summary.RetailValue))),
                new XElement(nameof(Summary.TradeValue), sum_values(report_body, nameof(Summary.TradeValue))));
        }

        /// <summary>
        /// The summary is built after the body because it totals the body's rows.
        /// </summary>
        private XElement ReportLoad() {
            var report_header = ReportHeader();
            var report_body = ReportBody();
            var report_summary = ReportSummary(report_body);

            return new XElement(
                typeof(Report).Name,
                report_header,
                report_body,
                report_summary);
        }
    }
}
