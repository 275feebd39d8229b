/*
 * Builds the aged creditors report as one XML tree: Header, Body and Summary under a root named
 * after Report, stored in ReportXML when the object is constructed. ReportData queries the
 * database for suppliers with unpaid, invoiced, non-cancelled purchases and returns one Row per
 * supplier holding its purchases, their lines and their payments. ReportBody turns each Row into
 * per-supplier amounts owed, split into ageing bands by how far the clock is past each invoice's
 * due date. ReportSummary then totals each band across all suppliers. Element names come from
 * nameof on the layout and entity fields, so the same names tie the three stages together.
 */
using System;
using System.Data.Entity;
using System.Linq;
using System.Xml.Linq;
using IXTETOR;
using IXTETOR.db;
using static IXTETOR.Reports;
using System.Linq.Expressions;

namespace RenvaTra.ReportEngine
{
    /// <summary>
    /// The constructor does all the work, so creating an instance runs the database queries at
    /// once.
    /// </summary>
    public class AgedCreditors : Report
    {
        /// <summary>
        /// Each read of this property opens a new context and runs every query again, so ReportBody
        /// reads it only once.
        /// </summary>
        private XElement ReportData
        {
            get
            {
                // The context is disposed when the getter returns, which is why everything is
                // materialised with ToList before the XML is built.
                using (var db = new PelviriaEntities())
                {
                    try
                    {
                        // A supplier is kept only if at least one of its purchases is not
                        // Cancelled, is unpaid and has an invoice date. Only those same purchases
                        // are listed under it, so a supplier never appears with an empty purchase
                        // list.
                        var rows = (from s in db.Suppliers
                                    select new
                                    {
                                        s,
                                        purchase_status_cancelled = "Cancelled"
                                    }
                                        into suppliers
                                    where (from x in suppliers.s.Purchases
                                            where
                                                x.PurchaseStatus.Description != suppliers.purchase_status_cancelled &&
                                                x.Paid == false && x.DateInvoiced != null
                                           select x).Any()
                                    select new
                                    {
                                        // A null CreditLimit becomes 0, so every Supplier element
                                        // has a numeric value.
                                        Supplier = new
                                        {
                                            suppliers.s.Name,
                                            CreditLimit = suppliers.s.CreditLimit ?? 0.0m
                                        },
                                        Purchases = (from purchase in suppliers.s.Purchases
                                                     where (purchase.PurchaseStatus.Description ?? string.Empty) != suppliers.purchase_status_cancelled &&
                                                             purchase.Paid == false && purchase.DateInvoiced != null
                                                     select new
                                                     {
                                                         // A null Tax becomes 0. A PaymentDays value whose
                                                         // text form is empty is taken as 0 days, which makes
                                                         // the purchase due on its invoice date.
                                                         PurchaseNo = purchase.PurchaseId,
                                                         Tax = purchase.Tax ?? 0.0m,
                                                         purchase.DateInvoiced,
                                                         PaymentDays = string.IsNullOrEmpty(purchase.PaymentTerm.PaymentDays.ToString()) ? 0 : purchase.PaymentTerm.PaymentDays
                                                     }).ToList()
                                    }).ToList();
                        // A purchase's lines (a missing quantity is 0, adding nothing to a total) and its payments (OurRef is the
                        // purchase, PaymentTypeId 2) are read apart: the provider cannot join two lists below one row.
                        var purchaseNos = rows.SelectMany(r => r.Purchases).Select(pu => (int?)pu.PurchaseNo).ToList();
                        // When purchaseNos is empty, Contains matches nothing, and both lookups
                        // return empty lists.
                        var purchaseDetails = db.PurchaseDetails.Where(pd => purchaseNos.Contains(pd.PurchaseId)).Select(pd => new { pd.PurchaseId, pd.PriceEach, pd.VatRate, Qty = pd.Qty ?? 0 }).ToList();
                        var payments = db.Payments.Where(p => purchaseNos.Contains(p.OurRef) && p.PaymentTypeId == (int)IXTETOR.Payments.PaymentType.Purchase).Select(p => new { p.OurRef, p.MoneyIn, p.MoneyOut }).ToList();
                        // The tree is one Row per supplier. Each Row holds a Supplier element and
                        // one Purchase element per purchase, and each Purchase nests its
                        // PurchaseDetail and Payment elements, matched on PurchaseNo in memory.
                        return new XElement(typeof(Report).Name,
                            from row in rows
                            let purchases = row.Purchases
                            select new XElement(nameof(Body.Row),
                                new XElement(nameof(Supplier),
                                    new XElement(nameof(Supplier.Name), row.Supplier.Name),
                                    new XElement(nameof(Supplier.CreditLimit), row.Supplier.CreditLimit)
                                ),
                                from pu in purchases
                                    select new XElement(nameof(Purchase),
                                        new XElement(nameof(pu.PurchaseNo), pu.PurchaseNo),
                                        new XElement(nameof(Purchase.Tax), pu.Tax),
                                        new XElement(nameof(Purchase.DateInvoiced), pu.DateInvoiced),
                                        new XElement(nameof(Purchase.PaymentTerm.PaymentDays), pu.PaymentDays),
                                        from pi in purchaseDetails.Where(pd => pd.PurchaseId == pu.PurchaseNo)
                                            select new XElement(nameof(PurchaseDetail),
                                                new XElement(nameof(PurchaseDetail.PriceEach), pi.PriceEach),
                                                new XElement(nameof(PurchaseDetail.VatRate), pi.VatRate),
                                                new XElement(nameof(PurchaseDetail.Qty), pi.Qty)
                                            ),
                                        from p in payments.Where(p => p.OurRef == pu.PurchaseNo)
                                            select new XElement(nameof(Payment),
                                                new XElement(nameof(Payment.OurRef), p.OurRef),
                                                new XElement(nameof(Payment.MoneyIn), p.MoneyIn),
                                                new XElement(nameof(Payment.MoneyOut), p.MoneyOut)
                                            )
                                    )
                            ));
                    }
                    catch (Exception)
                    {
                        // Rethrows the exception unchanged, so callers see the original stack
                        // trace.
                        throw;
                    }
                }
            }
        }

        /// <summary>
        /// Takes the print date from the local clock, formatted day/month/year.
        /// </summary>
        private XElement ReportHeader()
        {
            return new XElement(nameof(Header),
                new XElement(nameof(Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy")),
                new XElement(nameof(Header.CompanyName), IXTETOR.Config.FullCompanyName()));
        }

        /// <summary>
        /// Amounts come from PurchaseTotalIncTaxPrice plus Deposit applied to a set of Purchase
        /// elements, and each column applies them to a different subset.
        /// </summary>
        private XElement ReportBody()
        {
            // Rows are sorted by supplier name. date_now is taken once per row, so all five bands
            // of one supplier are judged against the same instant. A missing or empty CreditLimit
            // element gives 0. TotalOwed uses every Purchase of the row, while each band uses only
            // the purchases whose due date falls in its range.
            return new XElement(nameof(Body),
                                                  from row in ReportData.Elements(nameof(Body.Row))
                                                  let date_now = DateTime.Now
                                                  let supplier = row.Element(nameof (Supplier))
                                                  let supplier_name = supplier.Element(nameof(Supplier.Name))
                                                  orderby (string) supplier_name
                                                  let credit_limit = supplier.Element(nameof(Supplier.CreditLimit)).IsEmpty ? 0.0m : (decimal?)supplier.Element(nameof(Supplier.CreditLimit))
                                                  let purchases_total_owed = row.Elements(nameof (Purchase)).Select(o => o)
                                                  let purchases_not_overdue = from x in
                                                                                  from o in row.Elements(nameof (Purchase))
                                                                                  select new
                                                                                  {
                                                                                      // ReportData drops purchases without an invoice
                                                                                      // date, so the DateTime cast always finds a value.
                                                                                      // When the PaymentDays element is missing,
                                                                                      // payment_days falls back to 0.
                                                                                      o,
                                                                                      date_invoiced = (DateTime) o.Element(nameof(Purchase.DateInvoiced))
                                                                                  }
                                                                              let payment_days = (double?) x.o.Element(nameof(Purchase.PaymentTerm.PaymentDays)) ?? 0.0
                                                                              where date_now < x.date_invoiced.AddDays(payment_days)
                                                                              select x.o
                                                  let purchases_1_30_overdue = from x in
                                                                                   from o in row.Elements(nameof(Purchase))
                                                                                   select new
                                                                                   {
                                                                                       // The band boundaries are disjoint and together
                                                                                       // cover every instant, so each purchase lands in
                                                                                       // exactly one band. For example, an invoice on 1
                                                                                       // March at midnight with 30 days is due 31 March. On
                                                                                       // 15 April it falls in 1–30 because it is at least
                                                                                       // due and no later than 30 April. Exactly at the due
                                                                                       // instant also counts as 1–30, not as NotOverDue.
                                                                                       o,
                                                                                       date_invoiced = (DateTime) o.Element(nameof(Purchase.DateInvoiced))
                                                                                   }
                                                                               let payment_days = (double?) x.o.Element(nameof(Purchase.PaymentTerm.PaymentDays)) ?? 0.0
                                                                               where
                                                                                   (date_now >= x.date_invoiced.AddDays(payment_days)
                                                                                    && date_now <= x.date_invoiced.AddDays(payment_days + 30.0))
                                                                               select x.o
                                                  let purchases_31_60_overdue = from x in
                                                                                    from o in row.Elements(nameof(Purchase))
                                                                                    select new
                                                                                    {
                                                                                        // The lower bound is strict, so a purchase exactly
                                                                                        // 30 days past due stays in 1–30, and from just
                                                                                        // after that instant up to 60 days inclusive it is
                                                                                        // here.
                                                                                        o,
                                                                                        date_invoiced = (DateTime)o.Element(nameof(Purchase.DateInvoiced))
                                                                                    }
                                                                                let payment_days = (double?) x.o.Element(nameof(Purchase.PaymentTerm.PaymentDays)) ?? 0.0
                                                                                where
                                                                                    (date_now > x.date_invoiced.AddDays(payment_days + 30.0)
                                                                                     && date_now <= x.date_invoiced.AddDays(payment_days + 60.0))
                                                                                select x.o
                                                  let purchases_61_90_overdue = from x in
                                                                                    from o in row.Elements(nameof(Purchase))
                                                                                    select new
                                                                                    {
                                                                                        // The range runs from just past 60 days after the
                                                                                        // due date up to 90 days inclusive.
                                                                                        o,
                                                                                        date_invoiced = (DateTime) o.Element(nameof(Purchase.DateInvoiced))
                                                                                    }
                                                                                let payment_days = (double?) x.o.Element(nameof(Purchase.PaymentTerm.PaymentDays)) ?? 0.0
                                                                                where
                                                                                    (date_now > x.date_invoiced.AddDays(payment_days + 60.0)
                                                                                     && date_now <= x.date_invoiced.AddDays(payment_days + 90.0))
                                                                                select x.o
                                                  let purchases_over_90_overdue = from x in
                                                                                      from o in row.Elements(nameof(Purchase))
                                                                                      select new
                                                                                      {
                                                                                          // Anything more than 90 days past the due date lands
                                                                                          // here, with no upper bound.
                                                                                          o,
                                                                                          date_invoiced = (DateTime) o.Element(nameof(Purchase.DateInvoiced))
                                                                                      }
                                                                                  let payment_days = (double?) x.o.Element(nameof(Purchase.PaymentTerm.PaymentDays)) ?? 0.0
                                                                                  where
                                                                                      date_now > x.date_invoiced.AddDays(payment_days + 90.0)
                                                                                  select x.o
                                                  select new XElement(nameof(Body.Row),
                                                                      new XElement(nameof(Body.Row.SupplierName), supplier_name),
                                                                      new XElement(nameof(Body.Row.CreditLimit), credit_limit),
                                                                      new XElement(nameof(Body.Row.TotalOwed),
                                                                                   PurchaseTotalIncTaxPrice(purchases_total_owed) +
                                                                                   Deposit(purchases_total_owed)),
                                                                      new XElement(nameof(Body.Row.NotOverDue),
                                                                                   PurchaseTotalIncTaxPrice(purchases_not_overdue) +
                                                                                   Deposit(purchases_not_overdue)),
                                                                      new XElement(nameof(Body.Row.Days1_30),
                                                                                   PurchaseTotalIncTaxPrice(purchases_1_30_overdue) +
                                                                                   Deposit(purchases_1_30_overdue)),
                                                                      new XElement(nameof(Body.Row.Days31_60),
                                                                                   PurchaseTotalIncTaxPrice(purchases_31_60_overdue) +
                                                                                   Deposit(purchases_31_60_overdue)),
                                                                      new XElement(nameof(Body.Row.Days61_90),
                                                                                   PurchaseTotalIncTaxPrice(purchases_61_90_overdue) +
                                                                                   Deposit(purchases_61_90_overdue)),
                                                                      new XElement(nameof(Body.Row.DaysOver90),
                                                                                   PurchaseTotalIncTaxPrice(purchases_over_90_overdue) +
                                                                                   Deposit(purchases_over_90_overdue))
                                                                    )
                                              );
        }

        /// <summary>
        /// Relies on each Summary field name matching a RowLayout field name, since the summary
        /// looks up row elements by the summary's own names.
        /// </summary>
        private XElement ReportSummary(XElement report_body)
        {
            // For each Row, the text of the named child is cast to decimal?, giving null when the
            // child is absent. Sum skips nulls and gives 0 when there are no rows. Text that is
            // not a decimal would throw.
            Func<XElement, string, decimal?> sum = (x, s) => x.Descendants(nameof(Body.Row))
                .Select(r => new
                {
                    r,
                    PurchaseTotalIncTax = (decimal?)r.Element(s)
                })
                .Select(a => a.PurchaseTotalIncTax).Sum();
            return new XElement(nameof(Summary),
                new XElement(nameof(Summary.TotalOwed), sum(report_body, nameof(Summary.TotalOwed))),
                new XElement(nameof(Summary.NotOverDue), sum(report_body, nameof(Summary.NotOverDue))),
                new XElement(nameof(Summary.Days1_30), sum(report_body, nameof(Summary.Days1_30))),
                new XElement(nameof(Summary.Days31_60), sum(report_body, nameof(Summary.Days31_60))),
                new XElement(nameof(Summary.Days61_90), sum(report_body, nameof(Summary.Days61_90))),
                new XElement(nameof(Summary.DaysOver90), sum(report_body, nameof(Summary.DaysOver90)))
               );
        }

        /// <summary>
        /// The order matters: the summary totals the body that was just built, rather than querying
        /// again.
        /// </summary>
        private XElement ReportLoad()
        {
            XElement header = ReportHeader();
            XElement body = ReportBody();
            XElement summary = ReportSummary(body);
            // The root takes the same name as ReportData's root, the Report type's name.
            return new XElement(typeof(Report).Name, header, body, summary);
        }

        /// <summary>
        /// Only the field names are used, through nameof, to name elements. The declared field
        /// types are never used to store or convert values.
        /// </summary>
        private class HeaderLayout
        {
            public DateTime PrintDate;
            public string CompanyName;
        }

        /// <summary>
        /// Row is instantiated only so nameof(Body.Row.X) has a target. No RowLayout is ever filled
        /// with data.
        /// </summary>
        private class BodyLayout
        {
            public RowLayout Row = new RowLayout();

            public class RowLayout
            {
                public string SupplierName;
                public decimal CreditLimit;
                public decimal TotalOwed;
                public decimal NotOverDue;
                /// <summary>
                /// The string type here has no effect, because only the name Days1_30 reaches the
                /// XML.
                /// </summary>
                public string Days1_30;
                public decimal Days31_60;
                public decimal Days61_90;
                public decimal DaysOver90;
            }
        }

        /// <summary>
        /// Field names must stay identical to RowLayout's amount fields, or ReportSummary sums
        /// nothing and writes 0.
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

        #region Instances
        /// <summary>
        /// These instances serve only as nameof targets. Renaming a member of these types renames
        /// the matching XML element.
        /// </summary>
        private readonly Supplier Supplier = new Supplier();
        private readonly Purchase Purchase = new Purchase();
        private readonly PurchaseDetail PurchaseDetail = new PurchaseDetail();
        private readonly Payment Payment = new Payment();
        private readonly HeaderLayout Header = new HeaderLayout();
        private readonly BodyLayout Body = new BodyLayout();
        private readonly SummaryLayout Summary = new SummaryLayout();
        #endregion

        /// <summary>
        /// Sets the report type and then builds the whole XML tree, including the database queries.
        /// </summary>
        public AgedCreditors()
        {
            ReportType = ReportTypeLookup.AgedCreditors;
            // Any exception from the queries propagates out of the constructor, so no instance is
            // returned on failure.
            ReportXML = ReportLoad();
        }
    }
}
