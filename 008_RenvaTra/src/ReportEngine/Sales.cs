/*
 * Builds a sales report for a date range as XML, with a header, one row per order and a summary by
 * order type. The constructor stores the dates and calls ReportLoad, which builds the header, then
 * the body, then a summary from that body, and stores the result in ReportXML. ReportBody reads
 * the orders through the ReportData property, which queries the database again on each read. It
 * then orders the rows by order number and totals the detail lines of each order. ReportSummary
 * and ReportTotal add up the body rows, so they need the finished body element.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using IXTETOR.db;

namespace RenvaTra.ReportEngine
{
    public class Sales : Report
    {
        /// <summary>
        /// These instances are used only inside the lambdas passed to pn, where they name elements.
        /// They hold no report data.
        /// </summary>
        readonly Customer Customer = new Customer();
        readonly Order Order = new Order();
        readonly OrderDetail OrderDetail = new OrderDetail();
        readonly HeaderLayout Header = new HeaderLayout();
        readonly BodyLayout Body = new BodyLayout();
        readonly SummaryLayout Summary = new SummaryLayout();

        /// <summary>
        /// The constructor sets these before the report is built, because the ReportData filter
        /// reads them.
        /// </summary>
        DateTime StartDate { get; set; }
        DateTime EndDate { get; set; }

        class HeaderLayout
        {
            public DateTime StartDate;
            public DateTime EndDate;
            public DateTime PrintDate;
            public string CompanyName;
        }

        XElement ReportHeader()
        {
            // Both range dates are written as dd/MM/yyyy. The print date comes from the clock when
            // the header is built and includes the time.
            return new XElement(pn(() => Header),
                        new XElement(pn(() => Header.StartDate), StartDate.ToString("dd/MM/yyyy")),
                        new XElement(pn(() => Header.EndDate), EndDate.ToString("dd/MM/yyyy")),
                        new XElement(pn(() => Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")),
                        new XElement(pn(() => Header.CompanyName), IXTETOR.Config.FullCompanyName()));
        }

        class BodyLayout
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

        private XElement ReportBody()
        {
            // Each row's totals come from its order's detail lines. Ex-tax is the sum of the
            // RoundedExTaxPrice results, and tax is the sum of the RoundedTaxAmount results. A row
            // with no detail lines gets 0 for both, because Sum over nullable decimals returns 0
            // for an empty sequence.
            return new XElement(pn(() => Body),
                from od_row in ReportData.Elements(pn(() => Body.Row))
                    let order = od_row.Element(pn(() => Order))
                    let order_no = order.Element(pn(() => Order.OrderNo))
                    orderby (int)order_no
                    let dated  = (DateTime?)order.Element(pn(() => Order.DateOrdered))
                    let order_type = order.Element(pn(() => Order.OrderType))
                    let order_details = order.Elements(pn(() => OrderDetail))
                    let row = od_row.Element(pn(() => Customer))
                    let customer_name = row?.Element(pn(() => Customer.Title))?.Value ?? string.Empty
                    let customer_company = row?.Element(pn(() => Customer.Company))?.Value ?? string.Empty
                    let customer_first_name = row?.Element(pn(() => Customer.FirstName))?.Value ?? string.Empty
                    let customer_surname = row?.Element(pn(() => Customer.Surname))?.Value ?? string.Empty
                    let customer_name_temp = IXTETOR.Customers.FormatCustomerName(customer_name, customer_company, customer_first_name, customer_surname)
                    let ex_tax_price = (from od in order_details
                        let unit_price = (decimal?) od.Element(pn(() => OrderDetail.UnitPrice))
                        let qty_temp = od.Element(pn(() => OrderDetail.Qty)).Value
                        let qty_value = (string.IsNullOrEmpty(qty_temp) ? 0 : (int) Math.Round(decimal.Parse(qty_temp), MidpointRounding.ToEven))
                        select IXTETOR.Maths.RoundedExTaxPrice(unit_price, (float?) qty_value)).Sum()
                    let tax_amount = (from od in order_details
                        let unit_price = (decimal?) od.Element(pn(() => OrderDetail.UnitPrice))
                        let tax_rate = (double?) od.Element(pn(() => OrderDetail.TaxRate))
                        let qty_temp = od.Element(pn(() => OrderDetail.Qty)).Value
                        let qty_value = (string.IsNullOrEmpty(qty_temp) ? 0 : (int) Math.Round(decimal.Parse(qty_temp), MidpointRounding.ToEven))
                        select IXTETOR.Maths.RoundedTaxAmount(unit_price, tax_rate, (int?) qty_value)).Sum()
                        select new XElement(pn(() => Body.Row),
                            new XElement(pn(() => Body.Row.CustomerName), customer_name_temp),
                            new XElement(pn(() => Body.Row.DateOrdered), ((DateTime) dated).ToString("dd/MM/yyyy")),
                            // order number
                            order_no,
                            // order type
                            order_type,
                            // ex tax price
                            new XElement(pn(() => Body.Row.ExTaxPrice), ex_tax_price),
                            // tax amount
                            new XElement(pn(() => Body.Row.TaxAmount), tax_amount),
                            // inc tax price - (ex tax + tax)
                            new XElement(pn(() => Body.Row.IncTaxPrice), ex_tax_price + tax_amount)));
        }

        class SummaryLayout
        {
            public class RowLayout
            {
                public string OrderType;
                public decimal ExTaxPrice;
                public decimal TaxAmount;
                public decimal IncTaxPrice;
            }

            public RowLayout Row = new RowLayout();

            public decimal ExTaxPrice;
            public decimal TaxAmount;
            public decimal IncTaxPrice;
        }

        XElement ReportSummary(XElement report_body)
        {
            // Adds up one named column over the rows whose OrderType text equals d. Rows without
            // that column are skipped, and when no row matches the result is 0.
            Func<XElement, string, string, decimal?> summarise = (x, s, d) => (from r in x.Elements(pn(() => Summary.Row))
                where r.Element(pn(() => Summary.Row.OrderType)).Value == d
                let a = (decimal?) r.Element(s)
                select a).Sum();

            using (var context = new PelviriaEntities())
            {
                // There is one summary row for each order type in the database, sorted by
                // description after ToList, so the sort runs in memory. Order types with no orders
                // in the range still get a row, with zeros. After these rows come the child
                // elements of ReportTotal, which are the grand totals over all body rows.
                return new XElement(pn(() => Summary),
                    from ot in context.OrderTypes.ToList().OrderBy(ot => ot.Description)
                    select new XElement(pn(() => Summary.Row),
                        new XElement(pn(() => Summary.Row.OrderType), ot.Description),
                        new XElement(pn(() => Summary.Row.ExTaxPrice), summarise(report_body, pn(() => Summary.Row.ExTaxPrice), ot.Description)),
                        new XElement(pn(() => Summary.Row.TaxAmount), summarise(report_body, pn(() => Summary.Row.TaxAmount), ot.Description)),
                        new XElement(pn(() => Summary.Row.IncTaxPrice), summarise(report_body, pn(() => Summary.Row.IncTaxPrice), ot.Description))),
                    ReportTotal(report_body).Elements());
            }
        }

        /// <summary>
        /// Carries one detail line's values into OrderDetailElement. The nullable fields allow
        /// detail lines whose values are absent.
        /// </summary>
        class OrderDetailValues
        {
            public decimal? UnitPrice;
            public double? TaxRate;
            public float? Qty;
        }

        /// <summary>
        /// One row per order dated in the range: its customer, and the order with its detail lines.
        /// </summary>
        XElement ReportData
        {
            get
            {
                using (var context = new PelviriaEntities())
                {
                    // Only the needed columns are projected, and ToList runs the query while the
                    // context is open. The XML is then built from the in-memory list. Both ends of
                    // the range are inclusive. If EndDate has no time of day, an order later on
                    // the end date, for example at 15:00, falls outside the range.
                    var orders = context.Orders
                        .Where(o => o.DateOrdered >= StartDate && o.DateOrdered <= EndDate)
                        .Select(o => new
                        {
                            o.Customer.Title,
                            o.Customer.Company,
                            o.Customer.FirstName,
                            o.Customer.Surname,
                            o.OrderNo,
                            o.DateOrdered,
                            OrderType = o.OrderType.Description,
                            Details = o.OrderDetails.Select(od => new { od.UnitPrice, od.TaxRate, od.Qty })
                        }).ToList();

                    // Each row holds a Customer element and an Order element. The Order element
                    // carries its number, date, type description and one OrderDetail child per
                    // detail line. ReportBody reads exactly this shape.
                    return new XElement(typeof(Report).Name,
                        from o in orders
                        select new XElement(pn(() => Body.Row),
                            new XElement(pn(() => Customer),
                                new XElement(pn(() => Customer.Title), o.Title),
                                new XElement(pn(() => Customer.Company), o.Company),
                                new XElement(pn(() => Customer.FirstName), o.FirstName),
                                new XElement(pn(() => Customer.Surname), o.Surname)),
                            new XElement(pn(() => Order),
                                new XElement(pn(() => Order.OrderNo), o.OrderNo),
                                new XElement(pn(() => Order.DateOrdered), o.DateOrdered),
                                new XElement(pn(() => Order.OrderType), o.OrderType),
                                from od in o.Details
                                select OrderDetailElement(new OrderDetailValues { UnitPrice = od.UnitPrice, TaxRate = od.TaxRate, Qty = od.Qty }))));
                }
            }
        }

        XElement OrderDetailElement(OrderDetailValues od)
        {
            // A null value gives an empty element, which ReportBody reads as an empty string for
            // Qty.
            return new XElement(pn(() => OrderDetail),
                new XElement(pn(() => od.UnitPrice), od.UnitPrice),
                new XElement(pn(() => od.TaxRate), od.TaxRate),
                new XElement(pn(() => od.Qty), od.Qty));
        }

        XElement ReportTotal(XElement report_body)
        {
            // Sums one named column across every body row, with no grouping by type. Missing
            // values are skipped, and an empty body gives 0.
            Func<XElement, string, decimal?> summarise = (x, s) => (from r in x.Elements(pn(() => Body.Row))
                let a = (decimal?) r.Element(s)
                select a).Sum();

            // Only the children of this element are used, because ReportSummary appends them after
            // its per-type rows.
            return new XElement(pn(() => Summary),
                new XElement(pn(() => Summary.ExTaxPrice), summarise(report_body, pn(() => Summary.ExTaxPrice))),
                new XElement(pn(() => Summary.TaxAmount), summarise(report_body, pn(() => Summary.TaxAmount))),
                new XElement(pn(() => Summary.IncTaxPrice), summarise(report_body, pn(() => Summary.IncTaxPrice))));
        }

        private XElement ReportLoad()
        {
            // The body has to exist before the summary, because ReportSummary and ReportTotal sum
            // its rows.
            var elem_header = ReportHeader();
            var elem_body = ReportBody();
            var elem_summary = ReportSummary(elem_body);

            return new XElement(typeof(Report).Name, elem_header, elem_body, elem_summary);
        }

        public Sales(DateTime start_date, DateTime end_date)
        {
            // The dates have to be assigned before ReportLoad runs, because the order query reads
            // them during construction.
            ReportType = IXTETOR.Reports.ReportTypeLookup.Sales;
            StartDate = start_date;
            EndDate = end_date;
            ReportXML = ReportLoad();
        }
    }
}
