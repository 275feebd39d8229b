/*
 * Builds a trade sales report as one XML tree for an order-date range. The constructor stores the
 * two dates and then calls ReportLoad, which has to come after them because ReportData filters on
 * them. ReportLoad builds the header, then the body, and then the summary. The body reshapes
 * ReportData's database query into one priced row per order, sorted by customer name. The summary
 * totals the body's price columns and never queries the database itself. The three sections are
 * wrapped in one root element named after the Report type and kept in ReportXML.
 */
using System;
using System.Linq;
using System.Linq.Expressions;
using System.Xml.Linq;

namespace RenvaTra
{
    using ReportEngine;
    namespace ReportEngine
    {
        /// <summary>
        /// The whole report is built during construction and nothing here rebuilds it, so a
        /// different date range needs a new instance.
        /// </summary>
        public class TradeSales : Report
        {
            // definition of tables used by the report
            private readonly IXTETOR.db.Customer Customer = new IXTETOR.db.Customer();
            /// <summary>
            /// The Customer, Order and OrderDetail instances appear only inside lambdas passed to
            /// pn in this class; none of their members are read or written here.
            /// </summary>
            private readonly IXTETOR.db.Order Order = new IXTETOR.db.Order();
            private readonly IXTETOR.db.OrderDetail OrderDetail = new IXTETOR.db.OrderDetail();

            // definitions of layouts
            private class HeaderLayout
            {
                /// <summary>
                /// Like the table fields, the layout fields are only referenced inside lambdas
                /// given to pn; ReportHeader fills the header from the parameters, the clock and
                /// configuration rather than from these fields.
                /// </summary>
                public DateTime StartDate;
                public DateTime EndDate;
                public DateTime PrintDate;
                public string CompanyName;
            }
            private class BodyLayout
            {
                public class RowLayout
                {
                    public string CustomerName;
                    public DateTime DateOrdered;
                    public int OrderNo;
                    public string OrderType;
                    public decimal ExTaxPrice;
                    public decimal TaxAmount;
                    public decimal IncTaxPrice;
                }

                public RowLayout Row = new RowLayout();
            }
            private class SummaryLayout
            {
                public class RowLayout
                {
                    public string OrderType;
                    public decimal ExTaxPrice;
                    public decimal TaxAmount;
                    public decimal IncTaxPrice;
                }

                /// <summary>
                /// ReportSummary passes pn of each of these three members as the child to total in
                /// every body row, so they line up with Body.Row's ExTaxPrice, TaxAmount and
                /// IncTaxPrice columns.
                /// </summary>
                public decimal ExTaxPrice;
                public decimal TaxAmount;
                public decimal IncTaxPrice;

                public RowLayout Row = new RowLayout();
            }

            // layout for each section of the report
            private readonly HeaderLayout Header = new HeaderLayout();
            private readonly BodyLayout Body = new BodyLayout();
            private readonly SummaryLayout Summary = new SummaryLayout();

            // parameters used to load the report
            private DateTime StartDate { get; set; }
            private DateTime EndDate { get; set; }

            // main constructor
            public TradeSales(DateTime start_date, DateTime end_date)
            {
                // StartDate and EndDate must be set before ReportLoad runs, because ReportData's
                // query reads them while the body is being built.
                ReportType = IXTETOR.Reports.ReportTypeLookup.TradeSales;
                // load report parameters
                StartDate = start_date;
                EndDate = end_date;
                // build report xml
                ReportXML = ReportLoad();
            }

            /// <summary>
            /// Dates are written as day/month/year text; PrintDate is the local time, with seconds,
            /// at the moment the report is built.
            /// </summary>
            XElement ReportHeader() => new XElement(pn(() => Header), new[] {
                new XElement(pn(() => Header.StartDate), StartDate.ToString("dd/MM/yyyy")),
                new XElement(pn(() => Header.EndDate), EndDate.ToString("dd/MM/yyyy")),
                new XElement(pn(() => Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")),
                new XElement(pn(() => Header.CompanyName), IXTETOR.Config.FullCompanyName())
            });
            /// <summary>
            /// One row per trade order (an order using trade margins) dated in the range: its customer,
            /// and the order with its detail lines.
            /// </summary>
            XElement ReportData
            {
                // Each get opens a new context and reruns the query; ReportBody reads it once per
                // report build.
                get
                {
                    using (var context = new PelviriaEntities())
                    {
                        // Both bounds are inclusive and compared as full DateTime values, and only
                        // orders whose UseTradeMargins is true are kept. ToList runs the query
                        // while the context is still open and carries each order's detail lines in
                        // the projection.
                        var orders = context.Orders
                            .Where(o => o.UseTradeMargins == true && o.DateOrdered >= StartDate && o.DateOrdered <= EndDate)
                            .Select(o => new
                            {
                                o.Customer.Title,
                                o.Customer.Company,
                                o.Customer.FirstName,
                                o.Customer.Surname,
                                Details = o.OrderDetails.Select(od => new { od.UnitPrice, od.TaxRate, od.Qty })
                            }).ToList();

                        // Each order becomes a Body.Row element holding a customer element and an
                        // order element with one child per detail line, so an order without detail
                        // lines yields an empty order element.
                        return new XElement(typeof(Report).Name,
                            from o in orders
                            select new XElement(pn(() => Body.Row),
                                new XElement(pn(() => Customer),
                                    new XElement(pn(() => Customer.Title), o.Title),
                                    new XElement(pn(() => Customer.Company), o.Company),
                                    new XElement(pn(() => Customer.FirstName), o.FirstName),
                                    new XElement(pn(() => Customer.Surname), o.Surname)),
                                new XElement(pn(() => Order),
                                    from od in o.Details
                                    select new XElement(pn(() => OrderDetail),
                                        new XElement(pn(() => OrderDetail.UnitPrice), od.UnitPrice),
                                        new XElement(pn(() => OrderDetail.TaxRate), od.TaxRate),
                                        new XElement(pn(() => OrderDetail.Qty), od.Qty)))));
                    }
                }
            }

            XElement ReportBody() {
                // Returns zero for a missing order element or one with no OrderDetail children.
                // Otherwise each line's UnitPrice and Qty are cast to nullable values, so a
                // missing child gives null, and the per-line RoundedExTaxPrice results are summed;
                // Sum over decimal? skips null results.
                Func<XElement, decimal?> sum_order_price = (ord) => {
                    if (ord is null) {
                        return 0.0M;
                    }
                    if (!ord.Elements("OrderDetail").Any()) {
                        return 0.0M;
                    }
                    return ord.Elements("OrderDetail")
                              .Select(od => new { od, unit_price = (decimal?)od.Element("UnitPrice") })
                              .Select(a => new { a, quantity = (int?)a.od.Element("Qty") })
                              .Sum(a => IXTETOR.Maths.RoundedExTaxPrice( a.a.unit_price, a.quantity ));
                };
                // Works like sum_order_price, but also reads TaxRate as a double? and sums
                // RoundedTaxAmount per detail line.
                Func<XElement, decimal?> sum_order_tax = (ord) => {
                    if (ord is null) {
                        return 0.0M;
                    }
                    if (!ord.Elements("OrderDetail").Any()) {
                        return 0.0M;
                    }
                    return ord.Elements("OrderDetail")
                              .Select(od => new { od, unit_price = (decimal?)od.Element("UnitPrice") })
                              .Select(a => new { a, tax_rate = (double?)a.od.Element("TaxRate") })
                              .Select(a => new { a, quantity = (int?)a.a.od.Element("Qty") })
                              .Sum(a => IXTETOR.Maths.RoundedTaxAmount( a.a.a.unit_price, a.a.tax_rate, a.quantity ));
                };
                // Each Select wraps the previous step's object in a field named a, so a longer a.a
                // chain reaches an earlier step; for example, a.a.a.a.a.a.trade_sales goes back to
                // the original row. Missing name parts become empty strings before
                // FormatCustomerName. OrderBy is stable and GroupBy keeps groups in first-seen
                // order, so flattening with SelectMany yields one row per order, sorted by name,
                // with each customer's orders adjacent and CustomerName taken from the group key.
                // IncTaxPrice is the sum of the two computed values; for example, 30.00 ex-tax
                // plus 6.00 tax gives 36.00.
                return new XElement(pn(() => Body), ReportData.Elements(pn(() => Body.Row)).Select(trade_sales => new {
                        trade_sales,
                        customer = trade_sales.Element(pn(() => Customer))
                    })
                    .Select(a => new {
                        a,
                        customer_title = a.customer?.Element(pn(() => Customer.Title))?.Value ?? string.Empty
                    })
                    .Select(a => new {
                        a,
                        customer_company = a.a.customer?.Element(pn(() => Customer.Company))?.Value ?? string.Empty
                    })
                    .Select(a => new {
                        a,
                        customer_first_name = a.a.a.customer?.Element(pn(() => Customer.FirstName))?.Value ?? string.Empty
                    })
                    .Select(a => new {
                        a,
                        customer_surname = a.a.a.a.customer?.Element(pn(() => Customer.Surname))?.Value ?? string.Empty
                    })
                    .Select(a => new {
                        a,
                        customer_name = IXTETOR.Customers.FormatCustomerName(a.a.a.a.customer_title,
                                                                        a.a.a.customer_company,
                                                                        a.a.customer_first_name,
                                                                        a.customer_surname)
                    })
                    .OrderBy(a => a.customer_name)
                    .GroupBy(a => a.customer_name, a => a.a.a.a.a.a.trade_sales)
                    .SelectMany(trade_group => trade_group, (trade_group, trade_row) => new {
                        trade_group,
                        trade_row
                    })
                    .Select(a => new {
                        a,
                        order = a.trade_row.Element(pn(() => Order))
                    })
                    .Select(a => new {
                        a,
                        ex_tax_price = sum_order_price.Invoke(a.order)
                    })
                    .Select(a => new {
                        a,
                        tax_amount = sum_order_tax.Invoke(a.a.order)
                    })
                    .Select(a => new XElement(pn(() => Body.Row),
                                        new XElement(pn(() => Body.Row.CustomerName), a.a.a.a.trade_group.Key),
                                        new XElement(pn(() => Body.Row.ExTaxPrice), a.a.ex_tax_price),
                                        new XElement(pn(() => Body.Row.TaxAmount), a.tax_amount),
                                        new XElement(pn(() => Body.Row.IncTaxPrice), a.a.ex_tax_price + a.tax_amount)))
                );
            }

            XElement ReportSummary(XElement report_body) {
                // Totals one named child across all body rows. A row lacking that child converts
                // to null and is skipped, and an empty body totals 0. For example, IncTaxPrice
                // values of 36.00 and 12.00 give 48.00.
                Func<XElement, string, decimal?> sum_column = (x, s) => {
                    return x.Elements(pn(() => Body.Row))
                            .Select(r => new { r, row = (decimal?)r.Element(s) })
                            .Sum(a => a.row);
                };
                return new XElement(pn(() => Summary), new XElement(pn(() => Summary.ExTaxPrice), sum_column.Invoke(report_body, pn(() => Summary.ExTaxPrice))),
                                                       new XElement(pn(() => Summary.TaxAmount), sum_column.Invoke(report_body, pn(() => Summary.TaxAmount))),
                                                       new XElement(pn(() => Summary.IncTaxPrice), sum_column.Invoke(report_body, pn(() => Summary.IncTaxPrice))));
            }
            /// <summary>
            /// The body must exist before the summary, since ReportSummary reads only the body. The
            /// root takes the same name as ReportData's root.
            /// </summary>
            XElement ReportLoad()
            {
                XElement report_header = ReportHeader();
                XElement report_body = ReportBody();
                XElement report_summary = ReportSummary(report_body);
                XElement report = new XElement(typeof(Report).Name,
                                               report_header,
                                               report_body,
                                               report_summary);
                return report;
            }
        }
    }
}
