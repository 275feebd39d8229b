/*
 * Builds the aged debtors report as one XML tree of header, body and summary, all filled while the
 * object is constructed. ReportData queries unpaid invoiced orders, groups them by customer and
 * writes one raw row per customer holding its orders, detail lines and sale payments. ReportBody
 * reads those rows back, sorts them by formatted customer name and splits each customer's orders
 * into ageing bands by days past the due date. ReportSummary then totals each money column over
 * the finished body rows, so the body must exist before the summary is built.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Xml.Linq;
using IXTETOR;

namespace RenvaTra.ReportEngine
{
    public class AgedDebtors : Report
    {
        /// <summary>
        /// These db and layout instances are only referenced inside the lambdas given to pn, whose
        /// results are used as XML element names. The lambda used where an element is written must
        /// match the one used where it is read back, or reads such as ReportBody's customer and
        /// order lookups find nothing.
        /// </summary>
        private readonly IXTETOR.db.Customer Customer = new IXTETOR.db.Customer();
        private readonly IXTETOR.db.Order Order = new IXTETOR.db.Order();
        private readonly IXTETOR.db.OrderDetail OrderDetail = new IXTETOR.db.OrderDetail();
        private readonly IXTETOR.db.Payment Payment = new IXTETOR.db.Payment();
        private readonly HeaderLayout Header = new HeaderLayout();
        private readonly BodyLayout Body = new BodyLayout();
        private readonly SummaryLayout Summary = new SummaryLayout();

        private XElement ReportHeader()
        {
            // The print date comes from the local clock at construction time, in day/month/year
            // form.
            return new XElement(
                pn(() => Header),
                new XElement(pn(() => Header.PrintDate), $"{DateTime.Now:dd/MM/yyyy}"),
                new XElement(pn(() => Header.CompanyName), IXTETOR.Config.FullCompanyName()));
        }

        private XElement ReportBody()
        {
            // ReportData is read once here, so the database query runs once per body build.
            // date_now is taken per row, so every band of one customer is judged against the same
            // instant.
            XElement body = new XElement(pn(() => Body),
                from row in ReportData.Elements(pn(() => Body.Row))
                let date_now = DateTime.Now
                let customer = row.Element(pn(() => Customer))
                let title = customer?.Element(pn(() => Customer.Title))?.Value ?? String.Empty
                let company = customer?.Element(pn(() => Customer.Company))?.Value ?? String.Empty
                let first_name = customer?.Element(pn(() => Customer.FirstName))?.Value ?? String.Empty
                let surname = customer?.Element(pn(() => Customer.Surname))?.Value ?? String.Empty
                let customer_name = Customers.FormatCustomerName(title, company, first_name, surname)
                orderby customer_name
                let credit_limit = customer.Element(pn(() => Customer.CreditLimit)).IsEmpty ? 0.0m : (decimal?)customer.Element(pn(() => Customer.CreditLimit))
                let orders_total_owed = from o in row.Elements(pn(() => Order)) select o
                let orders_not_overdue = from o in row.Elements(pn(() => Order)) let date_invoiced = (DateTime)o.Element(pn(() => Order.DateInvoiced)) let payment_days = (double?)o.Element(pn(() => Order.PaymentTerm.PaymentDays)) ?? 0 where date_now < date_invoiced.AddDays(payment_days) select o
                let orders_1_30_overdue = from o in row.Elements(pn(() => Order)) let date_invoiced = (DateTime)o.Element(pn(() => Order.DateInvoiced)) let payment_days = (double?)o.Element(pn(() => Order.PaymentTerm.PaymentDays)) ?? 0 where date_now >= date_invoiced.AddDays(payment_days) && date_now <= date_invoiced.AddDays(payment_days + 30) select o
                let orders_31_60_overdue = from o in row.Elements(pn(() => Order)) let date_invoiced = (DateTime)o.Element(pn(() => Order.DateInvoiced)) let payment_days = (double?)o.Element(pn(() => Order.PaymentTerm.PaymentDays)) ?? 0 where date_now > date_invoiced.AddDays(payment_days + 30) && date_now <= date_invoiced.AddDays(payment_days + 60) select o
                let orders_61_90_overdue = from o in row.Elements(pn(() => Order)) let date_invoiced = (DateTime)o.Element(pn(() => Order.DateInvoiced)) let payment_days = (double?)o.Element(pn(() => Order.PaymentTerm.PaymentDays)) ?? 0 where date_now > date_invoiced.AddDays(payment_days + 60) && date_now <= date_invoiced.AddDays(payment_days + 90) select o
                let orders_over_90_overdue = from o in row.Elements(pn(() => Order)) let date_invoiced = (DateTime)o.Element(pn(() => Order.DateInvoiced)) let payment_days = (double?)o.Element(pn(() => Order.PaymentTerm.PaymentDays)) ?? 0 where date_now > date_invoiced.AddDays(payment_days + 90) select o
                select new XElement(pn(() => Body.Row),
                    new XElement(pn(() => Body.Row.CustomerName), customer_name),
                    new XElement(pn(() => Body.Row.CreditLimit), credit_limit),
                    new XElement(pn(() => Body.Row.TotalOwed), OrderTotalIncTaxPrice(orders_total_owed) - Deposit(orders_total_owed)),
                    new XElement(pn(() => Body.Row.NotOverDue), OrderTotalIncTaxPrice(orders_not_overdue) - Deposit(orders_not_overdue)),
                    new XElement(pn(() => Body.Row.Days1_30), OrderTotalIncTaxPrice(orders_1_30_overdue) - Deposit(orders_1_30_overdue)),
                    new XElement(pn(() => Body.Row.Days31_60), OrderTotalIncTaxPrice(orders_31_60_overdue) - Deposit(orders_31_60_overdue)),
                    new XElement(pn(() => Body.Row.Days61_90), OrderTotalIncTaxPrice(orders_61_90_overdue) - Deposit(orders_61_90_overdue)),
                    new XElement(pn(() => Body.Row.DaysOver90), OrderTotalIncTaxPrice(orders_over_90_overdue) - Deposit(orders_over_90_overdue)))
                );

            return body;
        }

        private XElement ReportSummary(XElement report_body)
        {
            // Reads the named child of each body row as a nullable decimal. Rows lacking it give
            // null, which Sum skips, and with no rows at all the total is 0.
            Func<XElement, string, decimal?> sum = (x, s) =>
                (from r in x.Descendants(pn(() => Body.Row))
                 let a = (decimal?)r.Element(s)
                 select a).Sum();

            // Each summary column finds its body column through the matching SummaryLayout field,
            // so those fields must yield the same element names as RowLayout's.
            XElement summary = new XElement(
                pn(() => Summary),
                new XElement(pn(() => Summary.TotalOwed), sum(report_body, pn(() => Summary.TotalOwed))),
                new XElement(pn(() => Summary.NotOverDue), sum(report_body, pn(() => Summary.NotOverDue))),
                new XElement(pn(() => Summary.Days1_30), sum(report_body, pn(() => Summary.Days1_30))),
                new XElement(pn(() => Summary.Days31_60), sum(report_body, pn(() => Summary.Days31_60))),
                new XElement(pn(() => Summary.Days61_90), sum(report_body, pn(() => Summary.Days61_90))),
                new XElement(pn(() => Summary.DaysOver90), sum(report_body, pn(() => Summary.DaysOver90))));

            return summary;
        }

        private XElement ReportLoad()
        {
            XElement report_header = ReportHeader();
            XElement report_body = ReportBody();
            // The summary is computed from the finished body rows, not from ReportData, so it must
            // follow ReportBody.
            XElement report_summary = ReportSummary(report_body);

            // The root is named after the Report type, the same name ReportData gives its root.
            return
                new XElement(typeof(Report).Name,
                    report_header,
                    report_body,
                    report_summary
                );
        }

        public AgedDebtors()
        {
            // ReportType is set first. The whole report, including its database query, is then
            // built inside the constructor.
            ReportType = IXTETOR.Reports.ReportTypeLookup.AgedDebtors;
            ReportXML = ReportLoad();
        }

        /// <summary>
        /// One row per customer with invoiced orders not yet paid: the customer and those orders, each
        /// with its detail lines and the payments made against it.
        /// </summary>
        private XElement ReportData
        {
            get
            {
                // XElement's constructor enumerates LINQ content immediately, so the grouping
                // below runs while the context is still open.
                using (var context = new PelviriaEntities())
                {
                    // Only invoiced, unpaid orders that have an invoice date and a customer are
                    // taken. Orders with no payment term get 0 payment days, so they fall due on
                    // the invoice date. An order's payments are those of type Sale whose OurRef
                    // equals its order number.
                    var orders = context.Orders
                        .Where(o => o.Invoiced == true && o.Paid != true && o.DateInvoiced != null && o.CustomerId != null)
                        .Select(o => new
                        {
                            o.CustomerId,
                            o.Customer.Title,
                            o.Customer.Company,
                            o.Customer.FirstName,
                            o.Customer.Surname,
                            o.Customer.CreditLimit,
                            o.OrderNo,
                            o.DateInvoiced,
                            PaymentDays = (int?)o.PaymentTerm.PaymentDays ?? 0,
                            Details = o.OrderDetails.Select(od => new { od.UnitPrice, od.TaxRate, od.Qty }),
                            Payments = context.Payments.Where(p => p.OurRef == o.OrderNo && p.PaymentTypeId == (int)IXTETOR.Payments.PaymentType.Sale).Select(p => new { p.OurRef, p.MoneyIn, p.MoneyOut })
                        }).ToList();

                    // Groups orders by customer id. Name and credit limit are taken from the
                    // group's first order, since every order in the group carries the same
                    // customer's fields.
                    return new XElement(typeof(Report).Name,
                        from customer in orders.GroupBy(o => o.CustomerId)
                        let c = customer.First()
                        let customer_orders = customer.Select(o => new OrderData
                        {
                            OrderId = o.OrderNo,
                            DateInvoiced = o.DateInvoiced,
                            PaymentDays = o.PaymentDays,
                            OrderDetail = o.Details.Select(od => new OrderDetailData { UnitPrice = od.UnitPrice, TaxRate = od.TaxRate, Qty = od.Qty ?? 0 }).ToList(),
                            Payment = o.Payments.AsEnumerable().Select(p => new PaymentData { OurRef = p.OurRef, MoneyIn = p.MoneyIn, MoneyOut = p.MoneyOut }).ToList()
                        }).ToList()
                        select RowElement(new DebtorRow
                        {
                            Row = new DebtorData
                            {
                                Customer = new CustomerData { Title = c.Title, Company = c.Company, FirstName = c.FirstName, Surname = c.Surname, CreditLimit = c.CreditLimit },
                                Orders = customer_orders
                            },
                            Orders = customer_orders
                        }));
                }
            }
        }

        /// <summary>
        /// Writes one raw row: a Customer element with name parts and credit limit, followed by one
        /// Order element per order. A null credit limit yields an empty element. ReportBody reads
        /// exactly these elements back.
        /// </summary>
        private XElement RowElement(DebtorRow row)
        {
            return new XElement(pn(() => Body.Row),
                    new XElement(pn(() => Customer),
                        new XElement(pn(() => row.Row.Customer.Title), row.Row.Customer.Title),
                        new XElement(pn(() => row.Row.Customer.Company), row.Row.Customer.Company),
                        new XElement(pn(() => row.Row.Customer.FirstName), row.Row.Customer.FirstName),
                        new XElement(pn(() => row.Row.Customer.Surname), row.Row.Customer.Surname),
                        new XElement(pn(() => row.Row.Customer.CreditLimit), row.Row.Customer.CreditLimit)),
                    from o in row.Orders select OrderElement(o)
                );
        }

        /// <summary>
        /// Writes invoice date and payment days, then every detail line and payment, as children.
        /// ReportBody reads DateInvoiced and PaymentDays from here and hands whole Order elements
        /// to OrderTotalIncTaxPrice and Deposit.
        /// </summary>
        private XElement OrderElement(OrderData o)
        {
            return new XElement(pn(() => Order),
                new XElement(pn(() => o.DateInvoiced), o.DateInvoiced),
                new XElement(pn(() => o.PaymentDays), o.PaymentDays),
                from od in o.OrderDetail
                select OrderDetailElement(od),
                from p in o.Payment
                select PaymentElement(p)
            );
        }

        /// <summary>
        /// One element per detail line. Qty is already 0 where the database value was null.
        /// </summary>
        private XElement OrderDetailElement(OrderDetailData od)
        {
            return new XElement(pn(() => OrderDetail),
                new XElement(pn(() => od.UnitPrice), od.UnitPrice),
                new XElement(pn(() => od.TaxRate), od.TaxRate),
                new XElement(pn(() => od.Qty), od.Qty)
                );
        }

        /// <summary>
        /// OurRef repeats the order number this payment was matched on in the query.
        /// </summary>
        private XElement PaymentElement(PaymentData p)
        {
            return new XElement(pn(() => Payment),
                new XElement(pn(() => p.OurRef), p.OurRef),
                new XElement(pn(() => p.MoneyIn), p.MoneyIn),
                new XElement(pn(() => p.MoneyOut), p.MoneyOut)
                );
        }

        private class HeaderLayout
        {
            public DateTime PrintDate;
            public string CompanyName;
        }

        /// <summary>
        /// Body.Row names both the raw rows ReportData writes and the finished rows ReportBody
        /// writes, and ReportSummary finds rows by it.
        /// </summary>
        private class BodyLayout
        {
            public RowLayout Row = new RowLayout();

            public class RowLayout
            {
                public string CustomerName;
                public decimal CreditLimit;
                public decimal TotalOwed;
                public decimal NotOverDue;
                public string Days1_30;
                public decimal Days31_60;
                public decimal Days61_90;
                public decimal DaysOver90;
            }
        }

        /// <summary>
        /// Mirrors RowLayout's money columns. ReportSummary uses these fields to find each column
        /// in the body rows.
        /// </summary>
        private class SummaryLayout
        {
            public decimal TotalOwed;
            public decimal NotOverDue;
            public string Days1_30;
            public decimal Days31_60;
            public decimal Days61_90;
            public decimal DaysOver90;
        }

        /// <summary>
        /// Carries one customer's data into RowElement.
        /// </summary>
        private class DebtorRow
        {
            public DebtorData Row;
            public List<OrderData> Orders;
        }

        private class DebtorData
        {
            public CustomerData Customer;
            public List<OrderData> Orders;
        }

        private class CustomerData
        {
            public string Title;
            public string Company;
            public string FirstName;
            public string Surname;
            public decimal? CreditLimit;
        }

        /// <summary>
        /// PaymentDays is already defaulted to 0 in the query, so it holds no missing value here.
        /// </summary>
        private class OrderData
        {
            public int OrderId;
            public DateTime? DateInvoiced;
            public int PaymentDays;
            public List<OrderDetailData> OrderDetail;
            public List<PaymentData> Payment;
        }

        private class OrderDetailData
        {
            public decimal? UnitPrice;
            public double? TaxRate;
            public float Qty;
        }

        private class PaymentData
        {
            public int? OurRef;
            public decimal? MoneyIn;
            public decimal? MoneyOut;
        }
    }
}
