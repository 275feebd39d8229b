/*
 * Builds a payments-received report as one XML tree for a date range. The constructor stores the
 * range and then calls ReportLoad, which builds the header, body and summary in that order. Body
 * rows come from PaymentRows for the range and are sorted by payment date. Each row's signed
 * amount is copied into the column for its payment type. The summary totals are summed from the
 * body element already built, rather than from a second data query.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using static IXTETOR.Reports;
using static IXTETOR.Reports.ReportTypeLookup;

namespace RenvaTra.ReportEngine
{
    public class PaymentsReceived : Report
    {
        // ------------------- Report Layout and Fields ----------------------

        readonly IXTETOR.db.Customer Customer = new IXTETOR.db.Customer();

        readonly IXTETOR.db.Payment Payment = new IXTETOR.db.Payment();

        class HeaderLayout
        {
            public DateTime StartDate;

            public DateTime EndDate;

            public DateTime PrintDate;

            public string CompanyName;
        }

        class BodyLayout
        {
            public class RowLayout
            {
                public DateTime PaymentDate;

                public int OrderNo;

                public string CustomerName;

                // Money in
                public decimal AmountReceived;

                // Payment types
                public decimal Cash;

                public decimal Card;

                public decimal Cheque;

                public decimal Other;
            }

            /// <summary>
            /// An instance is kept so that expressions such as Body.Row.Cash can be written.
            /// </summary>
            public RowLayout Row = new RowLayout();
        }

        class SummaryLayout
        {
            public decimal AmountReceived;

            public decimal Cash;

            public decimal Card;

            public decimal Cheque;

            public decimal Other;
        }

        readonly HeaderLayout Header = new HeaderLayout();

        readonly BodyLayout Body = new BodyLayout();

        readonly SummaryLayout Summary = new SummaryLayout();


        // ------------------- Report Filters --------------------------

        XElement ReportData => PaymentRows(StartDate, EndDate, false);

        /// <summary>
        /// The constructor must assign StartDate and EndDate before ReportLoad runs, because
        /// ReportData reads both.
        /// </summary>
        DateTime StartDate { get; set; }

        DateTime EndDate { get; set; }


        // ------------------------- Report Construction -------------------------

        public PaymentsReceived(DateTime start_date, DateTime end_date)
        {
            ReportType = ReportTypeLookup.PaymentsReceived;

            StartDate = start_date;

            EndDate = end_date;

            // This call comes last because ReportLoad queries ReportData, which depends on the
            // dates set above.
            ReportXML = ReportLoad();
        }

        // ------------------------- Report Header -------------------------

        XElement ReportHeader()
        {
            // Dates are written day first. PrintDate is taken when the report is loaded, which
            // happens during construction.
            return
            new XElement(
                pn(() => Header),

                new XElement(pn(() => Header.StartDate), StartDate.ToString("dd/MM/yyyy")),
                new XElement(pn(() => Header.EndDate), EndDate.ToString("dd/MM/yyyy")),
                new XElement(pn(() => Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")),
                new XElement(pn(() => Header.CompanyName), IXTETOR.Config.FullCompanyName())
            );
        }


        // ------------------------- Report Body (Data) -------------------------

        XElement ReportBody()
        {
            // Customer fields use null-conditional access, so a row with no customer element
            // yields empty name parts. The amount is zero when MoneyIn and MoneyOut are both
            // empty, negated MoneyOut when only MoneyIn is empty, and otherwise MoneyIn. For
            // example, an empty MoneyIn with MoneyOut 25.00 gives -25.00. The payment type string
            // is compared with each column's name. A type that matches none of the four leaves
            // every column at zero, so the column totals can then fall short of AmountReceived.
            return
            new XElement(
                pn(() => Body),

                    from row in ReportData.Elements(pn(() => Body.Row))
                    let payment = row.Element(pn(() => Payment))
                    let payment_date = (DateTime)payment.Element(pn(() => Payment.PaymentDate))
                    orderby payment_date
                    let customer = row.Element(pn(() => Customer))
                    let title = customer?.Element(pn(() => Customer.Title))?.Value ?? string.Empty
                    let company = customer?.Element(pn(() => Customer.Company))?.Value ?? string.Empty
                    let first_name = customer?.Element(pn(() => Customer.FirstName))?.Value ?? string.Empty
                    let surname = customer?.Element(pn(() => Customer.Surname))?.Value ?? string.Empty
                    let customer_name = IXTETOR.Customers.FormatCustomerName(title, company, first_name, surname)
                    let order_no = (string)payment.Element(pn(() => Payment.OurRef))
                    let money_in = payment.Element(pn(() => Payment.MoneyIn))
                    let money_out = payment.Element(pn(() => Payment.MoneyOut))
                    let payment_type = (string)payment.Element(pn(() => Payment.PaymentType))
                    let payment_amount = money_in.IsEmpty && money_out.IsEmpty ? 0.0m :
                                         money_in.IsEmpty ? (decimal)money_out * -1 :
                                         (decimal)money_in

                    select new XElement(
                        pn(() => Body.Row),

                        new XElement(
                            pn(() => Body.Row.PaymentDate),
                            payment_date.ToString("dd/MM/yyyy HH:mm:ss")),

                        new XElement(pn(() => Body.Row.OrderNo),
                            order_no),

                        new XElement(
                            pn(() => Body.Row.CustomerName), customer_name),

                        new XElement(pn(() => Body.Row.AmountReceived),
                            payment_amount),

                        new XElement(pn(() => Body.Row.Cash),
                            (payment_type == pn(() => Body.Row.Cash)) ?
                            payment_amount : 0.0m),

                        new XElement(pn(() => Body.Row.Card),
                            (payment_type == pn(() => Body.Row.Card)) ?
                            payment_amount : 0.0m),

                        new XElement(pn(() => Body.Row.Cheque),
                            (payment_type == pn(() => Body.Row.Cheque)) ?
                            payment_amount : 0.0m),

                        new XElement(pn(() => Body.Row.Other),
                            (payment_type == pn(() => Body.Row.Other)) ?
                            payment_amount : 0.0m)
                    )
            );
        }

        // -------------------------- Report Summary -----------------------------

        XElement ReportSummary(XElement report_body)
        {
            // The lambda reads child s of each row as a nullable decimal. Rows without that child
            // give null, and Sum skips nulls. A body with no rows sums to 0. The lookup works
            // because the Summary member names match the Body.Row member names.
            Func<XElement, string, decimal?> Sum =
                (x, s) => (from r in x.Elements(pn(() => Body.Row))
                          let a = (decimal?)r.Element(s)
                          select a)
                          .Sum();

            return
            new XElement(
                pn(() => Summary),

                new XElement(pn(() => Summary.AmountReceived), Sum(report_body, pn(() => Summary.AmountReceived))),
                new XElement(pn(() => Summary.Cash), Sum(report_body, pn(() => Summary.Cash))),
                new XElement(pn(() => Summary.Card), Sum(report_body, pn(() => Summary.Card))),
                new XElement(pn(() => Summary.Cheque), Sum(report_body, pn(() => Summary.Cheque))),
                new XElement(pn(() => Summary.Other), Sum(report_body, pn(() => Summary.Other)))
            );
        }

        // ------------------------- Report Load Phase -------------------------

        XElement ReportLoad()
        {
            var report_header = ReportHeader();

            // The body is built once and its element is then handed to the summary, so the totals
            // match exactly the rows shown.
            var report_body = ReportBody();

            var report_summary = ReportSummary(report_body);

            // The root takes its name from the base type Report, not from PaymentsReceived, so
            // every report type gets the same root name.
            return new XElement(typeof(Report).Name, report_header, report_body, report_summary);
        }
    }
}
