/*
 * Builds the XML for a payments report over a date range: a header with the dates, print time and
 * company name; a body whose payment rows are grouped by their GroupName value, with each amount
 * copied into one of the cash, card, cheque or other columns; and a summary with per-group and
 * overall totals. The constructor stores the dates and then calls ReportLoad. ReportLoad builds
 * header, body and summary in that order, because the summary is computed from the finished body.
 * Element and attribute names are the results of pn over members of the nested layout classes and
 * of the Customer and Payment instances.
 */
using Pelviria;
using IXTETOR.db;
using System;
using System.Data;
using System.Data.Entity;
using System.Linq;
using System.Xml.Linq;

namespace RenvaTra.ReportEngine
{
    public class PaymentsReceivedByTill : Report
    {
        /// <summary>
        /// These instances, like the layout fields below, appear only inside pn lambdas; their
        /// field values are never set or read.
        /// </summary>
        readonly IXTETOR.db.Customer Customer = new IXTETOR.db.Customer();
        readonly IXTETOR.db.Payment Payment = new IXTETOR.db.Payment();

        readonly HeaderLayout Header = new HeaderLayout();
        readonly BodyLayout Body = new BodyLayout();
        readonly SummaryLayout Summary = new SummaryLayout();

        /// <summary>
        /// StartDate and EndDate must be assigned before ReportLoad runs, because the header and
        /// ReportData both read them.
        /// </summary>
        public PaymentsReceivedByTill(DateTime start_date, DateTime end_date)
        {
            ReportType = IXTETOR.Reports.ReportTypeLookup.PaymentsReceivedByTill;
            StartDate = start_date;
            EndDate = end_date;

            ReportXML = ReportLoad();
        }

        /// <summary>
        /// PaymentRows is called again on every access; ReportBody reads this property once per
        /// build.
        /// </summary>
        XElement ReportData => PaymentRows(StartDate, EndDate, true);

        DateTime StartDate { get; set; }
        DateTime EndDate { get; set; }

        class HeaderLayout
        {
            public DateTime StartDate;
            public DateTime EndDate;
            public DateTime PrintDate;

            public string CompanyName;
        }

        /// <summary>
        /// The nesting Body, Group, Row matches the element nesting the body XML produces.
        /// </summary>
        class BodyLayout
        {
            public GroupLayout Group = new GroupLayout();

            internal class GroupLayout
            {
                public string GroupName;

                public RowLayout Row = new RowLayout();

                internal class RowLayout 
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
        /// Nothing is built from SummaryLayout's own row members; the summary reuses the
        /// Body.Group.Row names for its total elements.
        /// </summary>
        class SummaryLayout
        {
            public RowLayout Row = new RowLayout();
            
            internal class RowLayout
            {
                public decimal AmountReceived;
                public decimal Cash;
                public decimal Card;
                public decimal Cheque;
                public decimal Other;
            }
        }

        XElement ReportHeader()
        {
            // Both dates are written as day/month/year, and PrintDate is the local time at which
            // the report is built.
            return new XElement(pn(() => Header),
                new XElement(pn(() => Header.StartDate), StartDate.ToString("dd/MM/yyyy")),
                new XElement(pn(() => Header.EndDate), EndDate.ToString("dd/MM/yyyy")),
                new XElement(pn(() => Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")),
                new XElement(pn(() => Header.CompanyName), IXTETOR.Config.FullCompanyName())
                );
        }

        XElement ReportBody()
        {
            // Rows are grouped by the text of their GroupName child, and groups appear in the
            // order their first row occurs. Missing customer parts become empty strings. Payment,
            // MoneyIn, MoneyOut and PaymentDate are read without null checks. The amount is 0 when
            // both MoneyIn and MoneyOut are empty. It is minus MoneyOut when only MoneyIn is empty
            // (for example, MoneyOut 12.50 gives -12.50); otherwise it is MoneyIn. The amount goes
            // into the column whose name equals PaymentType and is 0 in the others. For example, a
            // Card payment of 20 gives Card 20 and Cash, Cheque and Other 0. A type matching no
            // column shows up only in AmountReceived.
            return new XElement(pn(() => Body),
                ReportData.Descendants
                (pn(() => Body.Group.Row))
                .GroupBy(x => x.Element(pn(() => Body.Group.GroupName)).Value)
                .Select(till_group => new XElement(pn(() => Body.Group), new XAttribute(pn(() => Body.Group.GroupName), till_group.Key),

                (from row in till_group
                 let customer = row.Element(pn(() => this.Customer))
                 let title = customer?.Element(pn(() => this.Customer.Title))?.Value ?? string.Empty
                 let company = customer?.Element(pn(() => this.Customer.Company))?.Value ?? string.Empty
                 let first_name = customer?.Element(pn(() => this.Customer.FirstName))?.Value ?? string.Empty
                 let surname = customer?.Element(pn(() => this.Customer.Surname))?.Value ?? string.Empty

                 let customer_name = IXTETOR.Customers.FormatCustomerName(title, company, first_name, surname)

                 let payment = row.Element(pn(() => this.Payment))
                 let order_no = (string)payment.Element(pn(() => this.Payment.OurRef))
                 let money_in = payment.Element(pn(() => this.Payment.MoneyIn))
                 let money_out = payment.Element(pn(() => this.Payment.MoneyOut))
                 let payment_date = (DateTime)payment.Element(pn(() => this.Payment.PaymentDate))
                 let payment_type = (string)payment.Element(pn(() => this.Payment.PaymentType))
                 let payment_amount = ((money_in.IsEmpty && money_out.IsEmpty) ? 0.0M : (money_in.IsEmpty ? (decimal)money_out * -1M : (money_in.IsEmpty ? 0.0M : (decimal)money_in)))

                 select new XElement(pn(() => Body.Group.Row),
                                        new XElement(pn(() => Body.Group.Row.PaymentDate), payment_date.ToString("dd/MM/yyyy HH:mm:ss")),
                                        new XElement(pn(() => Body.Group.Row.OrderNo), order_no),
                                        new XElement(pn(() => Body.Group.Row.CustomerName), customer_name),
                                        new XElement(pn(() => Body.Group.Row.AmountReceived), payment_amount),
                                        new XElement(pn(() => Body.Group.Row.Cash), payment_type == pn(() => Body.Group.Row.Cash) ? payment_amount : 0.0M),
                                        new XElement(pn(() => Body.Group.Row.Card), payment_type == pn(() => Body.Group.Row.Card) ? payment_amount : 0.0M),
                                        new XElement(pn(() => Body.Group.Row.Cheque), payment_type == pn(() => Body.Group.Row.Cheque) ? payment_amount : 0.0M),
                                        new XElement(pn(() => Body.Group.Row.Other), payment_type == pn(() => Body.Group.Row.Other) ? payment_amount : 0.0M)
                                        )
                 )
             )
            )
            );
        }

        /// <summary>
        /// Expects the element built by ReportBody, whose rows always contain all five amount
        /// elements.
        /// </summary>
        XElement ReportSummary(XElement report_body)
        {
            // Elements reaches only the rows directly under one group, so this gives per-group
            // totals. An empty element counts as 0, and a null decimal? would be skipped by Sum.
            System.Func<XElement, string, decimal?> summarise = (x, s) => (x.Elements(pn(() => Body.Group.Row))
                .Select(r => new { r, v = r.Element(s).IsEmpty ? 0.0M : ((decimal?)r.Element(s)) })
                .Select(a => a.v).Sum());
            
            // Descendants reaches rows in every group, so this gives the grand total across the
            // whole body. If the body has no groups, each total is 0.
            System.Func<XElement, string, decimal?> sum = (x, s) => (x.Descendants(pn(() => Body.Group.Row))
                .Select(r => new { r, v = r.Element(s).IsEmpty ? 0.0M : ((decimal?)r.Element(s)) })
                .Select(a => a.v).Sum());

            // Produces one Group element per body group, carrying the same GroupName attribute and
            // five subtotals, followed by the five grand totals placed directly under Summary.
            return new XElement(pn(() => Summary),
                report_body.Elements(pn(() => Body.Group))
                .Select(till_summary => new XElement(pn(() => Body.Group),
                    new XAttribute(pn(() => Body.Group.GroupName), till_summary.Attribute(pn(() => Body.Group.GroupName)).Value),

                    new XElement(pn(() => Body.Group.Row.AmountReceived), summarise(till_summary, pn(() => Body.Group.Row.AmountReceived))),
                    new XElement(pn(() => Body.Group.Row.Cash), summarise(till_summary, pn(() => Body.Group.Row.Cash))),
                    new XElement(pn(() => Body.Group.Row.Card), summarise(till_summary, pn(() => Body.Group.Row.Card))),
                    new XElement(pn(() => Body.Group.Row.Cheque), summarise(till_summary, pn(() => Body.Group.Row.Cheque))),
                    new XElement(pn(() => Body.Group.Row.Other), summarise(till_summary, pn(() => Body.Group.Row.Other)))
                    )),

                new XElement(pn(() => Body.Group.Row.AmountReceived), sum(report_body, pn(() => Body.Group.Row.AmountReceived))),
                new XElement(pn(() => Body.Group.Row.Cash), sum(report_body, pn(() => Body.Group.Row.Cash))),
                new XElement(pn(() => Body.Group.Row.Card), sum(report_body, pn(() => Body.Group.Row.Card))),
                new XElement(pn(() => Body.Group.Row.Cheque), sum(report_body, pn(() => Body.Group.Row.Cheque))),
                new XElement(pn(() => Body.Group.Row.Other), sum(report_body, pn(() => Body.Group.Row.Other))));
        }

        XElement ReportLoad()
        {
            var report_header = ReportHeader(); 
            var report_body = ReportBody();
            var report_summary = ReportSummary(report_body);
            
            // The root element is named after the Report base class, not this subclass, and holds
            // the header, body and summary in that order.
            return new XElement(typeof(Report).Name, report_header, report_body, report_summary);
        }
    }
}
