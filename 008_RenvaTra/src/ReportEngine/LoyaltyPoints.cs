/*
 * Builds a per-customer loyalty points report as XML when the report object is constructed. The
 * constructor sets the report type and calls ReportLoad, which builds a header, a body and a
 * summary in that order; the summary is summed from the finished body. The body reads order-detail
 * rows with Sku -100 from the database, groups them by customer number and, for each customer,
 * writes the name, the negated tax-inclusive total of those rows, the available points and their
 * value at the configured earn value. The nested layout classes are instantiated only so their
 * fields can be referenced in the lambdas passed to pn.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using IXTETOR.db;

namespace RenvaTra.ReportEngine
{
    class LoyaltyPoints : Report
    {
        /// <summary>
        /// These instances appear only inside lambdas passed to pn; their field values are never
        /// read here.
        /// </summary>
        private readonly Customer Customer = new Customer();
        private readonly OrderDetail OrderDetail = new OrderDetail();

        private readonly HeaderLayout Header = new HeaderLayout();
        private readonly BodyLayout Body = new BodyLayout();
        private readonly SummaryLayout Summary = new SummaryLayout();

        /// <summary>
        /// Each get opens a new context and reruns the query; ReportBody reads it once. Each row
        /// element carries customer number, tax id, tax rate, quantity and unit price, and any of
        /// them may be null.
        /// </summary>
        private XElement ReportData
        {
            get
            {
                using (PelviriaEntities ee = new PelviriaEntities())
                {
                    var data = from od in ee.OrderDetails
                                where od.Sku == -100
                                let customer_no = od.Order.Customer.CustomerNo

                                select new { customer_no, od.TaxId, od.TaxRate, od.Qty, od.UnitPrice };

                    // ToList runs the query while the context is still open; the XML is then built
                    // from the in-memory list, not the disposed context.
                    var result = data.ToList();

                    return new XElement(typeof(Report).Name,
                                         result.Select(row => new XElement(pn<BodyLayout.RowLayout>(() => Body.Row),
                                                                            new XElement(pn<int?>(() => this.Customer.CustomerNo), row.customer_no),
                                                                            new XElement(pn<int?>(() => this.OrderDetail.TaxId), row.TaxId),
                                                                            new XElement(pn<double?>(() => this.OrderDetail.TaxRate), row.TaxRate),
                                                                            new XElement(pn<float?>(() => this.OrderDetail.Qty), row.Qty),
                                                                            new XElement(pn<decimal?>(() => this.OrderDetail.UnitPrice), row.UnitPrice)
                                             )));
                }
            }
        }

        public LoyaltyPoints()
        {
            ReportType = IXTETOR.Reports.ReportTypeLookup.LoyaltyPoints;
            // The whole report, including database and configuration reads, is built eagerly here
            // rather than on first use.
            ReportXML = ReportLoad();
        }

        private XElement ReportHeader()
        {
            // PrintDate is written as a day/month/year string, not a DateTime value.
            return new XElement(pn<HeaderLayout>(() => Header),
                                    new XElement(pn<DateTime>(()=>Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy")),
                                    new XElement(pn<string>(()=>Header.CompanyName), IXTETOR.Config.FullCompanyName())
                                    );
        }

        private XElement ReportBody()
        {
            //total sum group customer price * (int) quantity
            Func<IGrouping<int, XElement>, decimal?> sum_redeemed = g => g.Select(i => new {i, UnitPrice = (decimal?) i.Element(pn<decimal?>(()=>OrderDetail.UnitPrice)) ?? 0.0M})
                                                                          .Select(a => new {i = a, TaxRate = (decimal?) a.i.Element(pn<double?>(()=>OrderDetail.TaxRate)) ?? 0.0M})
                                                                          .Select(a => new {i = a, Qty = (int?) a.i.i.Element(pn<float?>(()=>OrderDetail.Qty)) ?? 0})
                                                                          .Select(a => IXTETOR.Maths.RoundedIncTaxPrice(a.i.i.UnitPrice, (double) a.i.TaxRate, a.Qty))
                                                                          .Sum();

            // Multiplies each customer's point balance to give its value; with 150 points and an
            // earn value of 0.01 the row shows 1.50.
            var EarnValue = IXTETOR.Config.DiscountLoyaltyPointsEarnValue;

            return new XElement(pn<BodyLayout>(()=>Body),
                                ReportData.Elements(pn<BodyLayout.RowLayout>(()=>Body.Row))
                                    .Select(row => new { row, customer_no = (int) row.Element(pn<int?>(()=> Customer.CustomerNo))})
                                        .OrderBy(a => a.customer_no)
                                            .GroupBy(a => a.customer_no, a => a.row)
                                                .Select(customer_group => new {customer_group, customer_no = customer_group.Key})
                                                    .Select(a => new {a, customer_name = IXTETOR.Customers.FormatCustomerName(IXTETOR.Customers.ActiveCustomer(a.customer_no))})
                                                        .Select(a => new {a, group_redeemed = sum_redeemed(a.a.customer_group)*-1M})
                                                            .Select(a => new {a, group_points = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPoints(a.a.a.customer_no)})
                                                                .Select(a => new {a, group_value = a.group_points*EarnValue})
                                                                    .Select(a => new XElement(pn<BodyLayout.RowLayout>(()=>Body.Row),
                                                                                              new XElement(pn<string>(()=>Body.Row.CustomerName), a.a.a.a.customer_name),
                                                                                              new XElement(pn<decimal>(()=>Body.Row.Redeemed), a.a.a.group_redeemed),
                                                                                              new XElement(pn<decimal>(()=>Body.Row.CurrentPoints), a.a.group_points),
                                                                                              new XElement(pn<decimal>(()=>Body.Row.CurrentValue), a.group_value)
                                                                           ))
                              );
        }

        private XElement ReportTotal(XElement report_body)
        {
            // Sum over decimal? skips null values and returns 0 for a body with no rows, so each
            // summary element always gets a number.
            Func<XElement, string, decimal?> sum = (x,s) => x.Elements(pn<BodyLayout.RowLayout>(()=>Body.Row))
                                                              .Select(r => new{r, val = (decimal?)r.Element(s)})
                                                                .Select(a => a.val)
                                                                .Sum();

            return new XElement(pn<SummaryLayout>(()=>Summary),
                                    new XElement(pn<decimal>(()=>Summary.Redeemed), sum(report_body, pn<decimal>(()=>Summary.Redeemed))),
                                    new XElement(pn<decimal>(()=>Summary.CurrentPoints), sum(report_body, pn<decimal>(()=>Summary.CurrentPoints))),
                                    new XElement(pn<decimal>(()=>Summary.CurrentValue), sum(report_body, pn<decimal>(()=>Summary.CurrentValue))));
        }

        private XElement ReportLoad()
        {
            var header = ReportHeader();
            var body = ReportBody();
            // Must run after ReportBody, since the totals are summed from the body element rather
            // than queried again.
            var total = ReportTotal(body);

            // The root uses the Report base type's name, the same root name that ReportData uses.
            return new XElement(typeof(Report).Name, new object[] {header, body, total});
        }

        /// <summary>
        /// The layout fields are never assigned; they exist only to be referenced in the pn
        /// lambdas.
        /// </summary>
        private class HeaderLayout
        {
            public DateTime PrintDate;
            public string CompanyName;
        }

        private class BodyLayout
        {
            public RowLayout Row = new RowLayout();

            public class RowLayout
            {
                public string CustomerName;
                public decimal Redeemed;
                public decimal CurrentPoints;
                public decimal CurrentValue;
            }
        }

        private class SummaryLayout
        {
            public decimal Redeemed;
            public decimal CurrentPoints;
            public decimal CurrentValue;
        }
    }
}
