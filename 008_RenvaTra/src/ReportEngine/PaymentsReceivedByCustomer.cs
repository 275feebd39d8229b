/*
 * Builds an XML report of payments between two dates, grouped by formatted customer name. The
 * constructor stores the dates and calls ReportLoad, which puts a header, a body and a summary
 * under one root and stores it in ReportXML. ReportBody takes rows from the inherited PaymentRows
 * and turns each into a row with one column per payment type, grouped by customer. ReportSummary
 * then reads that finished body back to total each column per group and across all groups. Element
 * and attribute names come from pn over fields of the nested layout classes and the Customer and
 * Payment instances.
 */
using IXTETOR.db;
using System;
using System.Linq;
using System.Xml.Linq;
using static RenvaTra.ReportEngine.Report;


namespace RenvaTra.ReportEngine
{
    public class PaymentsReceivedByCustomer : Report
    {
        /// <summary>
        /// Computed again on every read, so each access calls PaymentRows anew. It depends on
        /// StartDate and EndDate, which the constructor sets before ReportLoad runs.
        /// </summary>
        XElement ReportData => PaymentRows(StartDate, EndDate, false);

        private DateTime StartDate { get; set; }
        private DateTime EndDate { get; set; }

        /// <summary>
        /// Customer and Payment are used only inside pn expressions, to name the child elements
        /// read from each source row.
        /// </summary>
        private readonly Customer Customer = new Customer();
        private readonly Payment Payment = new Payment();

        /// <summary>
        /// The dates are formatted with a custom format string, so each "/" becomes the current
        /// culture's date separator. PrintDate is taken when the report is built, not when it is
        /// printed.
        /// </summary>
        private XElement ReportHeader()
        {
            return new XElement(pn(() => Header), new[]
            {
                new XElement(pn(() => Header.StartDate), StartDate.ToString("dd/MM/yyyy")),
                new XElement(pn(() => Header.EndDate), EndDate.ToString("dd/MM/yyyy")),
                new XElement(pn(() => Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")),
                new XElement(pn(() => Header.CompanyName), IXTETOR.Config.FullCompanyName()) });
        }

        /// <summary>
        /// The fields of HeaderLayout are never assigned; they exist so that pn can name the header
        /// elements.
        /// </summary>
        private readonly HeaderLayout Header = new HeaderLayout();
        class HeaderLayout
        {
            public DateTime StartDate;
            public DateTime EndDate;
            public DateTime PrintDate;
            public string CompanyName;
        }

        /// <summary>
        /// Each Select wraps the previous step in a new anonymous object, so the number of ".a"
        /// hops shows how many steps back a value was made. A missing name part becomes an empty
        /// string before FormatCustomerName combines the four parts. OrderBy before GroupBy gives
        /// sorted groups, because GroupBy keeps the order in which keys first appear and keeps
        /// source order inside each group. Two customers whose formatted names match fall into one
        /// group.
        /// </summary>
        private XElement ReportBody()
        {
            return new XElement(pn(() => Body), ReportData.Elements(pn(() => Body.Group.Row))
                .Select(row => new { row, customer = row.Element(pn(() => Customer)) })
                .Select(a => new { a, title = a.customer?.Element(pn(() => Customer.Title))?.Value ?? string.Empty})
                .Select(a => new { a, company = a.a.customer?.Element(pn(() => Customer.Company))?.Value ?? string.Empty })
                .Select(a => new { a, first_name = a.a.a.customer?.Element(pn(() => Customer.FirstName))?.Value ?? string.Empty })
                .Select(a => new { a, surname = a.a.a.a.customer?.Element(pn(() => Customer.Surname))?.Value ?? string.Empty })
                .Select(a => new { a, customer_name = IXTETOR.Customers.FormatCustomerName(a.a.a.a.title, a.a.a.company, a.a.first_name, a.surname) })
                .OrderBy(a => a.customer_name)
                .GroupBy(a => a.customer_name, a => a.a.a.a.a.a.row, (key, g) => new XElement(pn(() => Body.Group), new XAttribute(pn(() => Body.Group.GroupName), key), g
                    .Select(customer_row => new { customer_row, payment = customer_row.Element(pn(() => Payment)) })
                    .Select(a => new { a, order_no = (string)a.payment.Element(pn(() => Payment.OurRef)) })
                    .Select(a => new { a, money_in = a.a.payment.Element(pn(() => Payment.MoneyIn)).IsEmpty ? 0.00M : (decimal?)a.a.payment.Element(pn(() => Payment.MoneyIn)) })
                    .Select(a => new { a, money_out = a.a.a.payment.Element(pn(() => Payment.MoneyOut)).IsEmpty ? 0.00M : (decimal?)a.a.a.payment.Element(pn(() => Payment.MoneyOut)) })
                    .Select(a => new { a, payment_date = (DateTime)a.a.a.a.payment.Element(pn(() => Payment.PaymentDate))})
                    .Select(a => new { a, payment_type = (string)a.a.a.a.a.payment.Element(pn(() => Payment.PaymentType))})
                    .Select(a => new { a, payment_amount = (a.a.a.a.money_in + (a.a.a.money_out * -1)) ?? 0.00M })
                    .Select(a => new XElement(pn(() => Body.Group.Row),
                        new XElement(pn(() => Body.Group.Row.PaymentDate), a.a.a.payment_date.ToString("dd/MM/yyyy")),
                        new XElement(pn(() => Body.Group.Row.OrderNo), a.a.a.a.a.a.order_no),
                        new XElement(pn(() => Body.Group.Row.AmountReceived), a.payment_amount),
                        new XElement(pn(() => Body.Group.Row.Cash), a.a.payment_type == pn(() => Body.Group.Row.Cash) ? a.payment_amount : 0.00M),
                        new XElement(pn(() => Body.Group.Row.Card), a.a.payment_type == pn(() => Body.Group.Row.Card) ? a.payment_amount : 0.00M),
                        new XElement(pn(() => Body.Group.Row.Cheque), a.a.payment_type == pn(() => Body.Group.Row.Cheque) ? a.payment_amount : 0.00M),
                        new XElement(pn(() => Body.Group.Row.Other), a.a.payment_type == pn(() => Body.Group.Row.Other) ? a.payment_amount : 0.00M)
                        )))));
        }

        private readonly BodyLayout Body = new BodyLayout();
        class BodyLayout
        {
            public readonly GroupLayout Group = new GroupLayout();
            public class GroupLayout
            {
                public string GroupName;
                public readonly RowLayout Row = new RowLayout();
                public class RowLayout
                {
                    public DateTime PaymentDate;
                    public int OrderNo;
                    public string CustomerName;
                    public decimal AmountReceived;
                    public decimal Cash;
                    public decimal Card;
                    public decimal Cheque;
                    public decimal Other;
                }
            }
        }

        /// <summary>
        /// Needs the body that ReportBody already built, not fresh data. Sum over decimal? skips
        /// nulls and gives 0 when a group has no rows.
        /// </summary>
        private XElement ReportSummary(XElement report_body)
        {
            // Totals a column over the direct Row children of one group element.
            Func<XElement, string, decimal?> summarise = (x, s) => x
                .Elements(pn(() => Body.Group.Row))
                .Select(r => new { r, a = (decimal?)r.Element(s) })
                .Select(a => a.a)
                .Sum();

            // Totals a column over every Row below the whole body, so it gives grand totals across
            // all groups.
            Func<XElement, string, decimal?> SummariseAll = (x, s) => x
                .Descendants(pn(() => Body.Group.Row))
                .Select(r => new { r, a = (decimal?)r.Element(s) })
                .Select(a => a.a)
                .Sum();

            // The summary holds one Group per customer, reusing the body's element names and
            // GroupName attribute, followed by the grand-total elements.
            return new XElement(pn(() => Summary), new object[]
            {
                report_body
                    .Elements(pn(() => Body.Group))
                    .Select(customer_summary => new XElement(pn(() => Body.Group),
                        new XAttribute(pn(() => Body.Group.GroupName), customer_summary.Attribute(pn(() => Body.Group.GroupName)).Value),
                        new XElement(pn(() => Body.Group.Row.AmountReceived), summarise(customer_summary, pn(() => Body.Group.Row.AmountReceived))),
                        new XElement(pn(() => Body.Group.Row.Cash), summarise(customer_summary, pn(() => Body.Group.Row.Cash))),
                        new XElement(pn(() => Body.Group.Row.Card), summarise(customer_summary, pn(() => Body.Group.Row.Card))),
                        new XElement(pn(() => Body.Group.Row.Cheque), summarise(customer_summary, pn(() => Body.Group.Row.Cheque))),
                        new XElement(pn(() => Body.Group.Row.Other), summarise(customer_summary, pn(() => Body.Group.Row.Other))))),
                    new XElement(pn(() => Body.Group.Row.AmountReceived), SummariseAll(report_body, pn(() => Body.Group.Row.AmountReceived))),
                    new XElement(pn(() => Body.Group.Row.Cash), SummariseAll(report_body, pn(() => Body.Group.Row.Cash))),
                    new XElement(pn(() => Body.Group.Row.Card), SummariseAll(report_body, pn(() => Body.Group.Row.Card))),
                    new XElement(pn(() => Body.Group.Row.Cheque), SummariseAll(report_body, pn(() => Body.Group.Row.Cheque))),
                    new XElement(pn(() => Body.Group.Row.Other), SummariseAll(report_body, pn(() => Body.Group.Row.Other))) });
        }
        private readonly SummaryLayout Summary = new SummaryLayout();
        class SummaryLayout
        {
            public readonly RowLayout Row = new RowLayout();
            public class RowLayout
            {
                public decimal AmountReceived;
                public decimal Cash;
                public decimal Card;
                public decimal Cheque;
                public decimal Other;
            }
        }

        /// <summary>
        /// The body must be built before the summary, because ReportSummary reads it. The root is
        /// named after the Report type.
        /// </summary>
        private XElement ReportLoad()
        {
            var report_header = ReportHeader();
            var report_body = ReportBody();
            var report_summary = ReportSummary(report_body);
            return new XElement(typeof(Report).Name, new[] { report_header, report_body, report_summary });
        }

        /// <summary>
        /// The layout and lookup fields are set by their initializers before this body runs. The
        /// dates must be assigned before ReportLoad, because ReportData reads them.
        /// </summary>
        public PaymentsReceivedByCustomer(DateTime start_date, DateTime end_date)
        {
            ReportType = IXTETOR.Reports.ReportTypeLookup.PaymentsReceivedByCustomer;
            StartDate = start_date;
            EndDate = end_date;
            ReportXML = ReportLoad();
        }


    }
}
