/*
 * Builds a purchases report as one XML tree for a date range. The constructor stores the dates and
 * then calls ReportLoad, which puts a header, a body and a summary under a root named after
 * Report. ReportBody reads the purchase XML that ReportData queries from the database, orders it
 * by purchase id and works out ex-tax, tax and inc-tax amounts for each purchase. ReportSummary
 * and ReportTotal then add up those body rows per purchase type and overall. Element names come
 * from pn applied to lambdas over the fields below, so the body has to exist before the summary
 * can read it.
 */
using System;
using System.Linq;
using System.Linq.Expressions;
using System.Xml.Linq;
using IXTETOR.db;

namespace RenvaTra.ReportEngine
{
    public class Purchases : Report
    {
        /// <summary>
        /// These instances are referenced only inside the lambdas passed to pn when naming purchase
        /// and detail elements; nothing else reads their values.
        /// </summary>
        readonly Purchase Purchase = new Purchase();
        readonly PurchaseDetail PurchaseDetail = new PurchaseDetail();
        /// <summary>
        /// The fields of this class and the two layouts below are never assigned; they appear only
        /// inside pn lambdas.
        /// </summary>
        private class HeaderLayout
        {
            public DateTime StartDate;
            public DateTime EndDate;
            public DateTime PrintDate;
            public string CompanyName;
        }
        readonly HeaderLayout Header = new HeaderLayout();
        private class BodyLayout
        {
            public class RowLayout
            {
                public string SupplierName;
                public DateTime DateOrdered;
                public int PurchaseId;
                public string PurchaseType;
                public decimal ExTaxPrice;
                public decimal TaxAmount;
                public decimal IncTaxPrice;
            }
            public RowLayout Row = new RowLayout();
        }
        readonly BodyLayout Body = new BodyLayout();
        private class SummaryLayout
        {
            public class RowLayout
            {
                public string PurchaseType;
                public decimal ExTaxPrice;
                public decimal TaxAmount;
                public decimal IncTaxPrice;
            }
            public RowLayout Row = new RowLayout();
            public decimal ExTaxPrice;
            public decimal TaxAmount;
            public decimal IncTaxPrice;
        }
        readonly SummaryLayout Summary = new SummaryLayout();

        public Purchases(DateTime start_date, DateTime end_date)
        {
            ReportType = IXTETOR.Reports.ReportTypeLookup.Purchases;
            StartDate = start_date;
            EndDate = end_date;
            // ReportLoad runs last so that StartDate and EndDate are already set when the header
            // and the data query read them.
            ReportXML = ReportLoad();
        }

        private DateTime StartDate { get; set; }
        private DateTime EndDate { get; set; }

        /// <summary>
        /// Each access opens a new context and runs the query again, so it should be read once per
        /// build; ReportBody reads it a single time.
        /// </summary>
        private XElement ReportData
        {
            get
            {
                using (var pelviria = new PelviriaEntities())
                {
                    // Both date bounds are inclusive and compare full DateTime values, so if
                    // EndDate is at midnight, purchases later that day are left out. Purchases
                    // whose status description is Cancelled are excluded. ToList runs the query
                    // here, so the XElement building below happens in memory.
                    var purchases = (from pu in pelviria.Purchases
                                     let purchase_status_cancelled = "Cancelled"
                                     where pu.DateOrdered >= StartDate
                                     where pu.DateOrdered <= EndDate
                                     where pu.PurchaseStatus.Description != purchase_status_cancelled
                                     select new
                                     {
                                         SupplierName = pu.Supplier.Name,
                                         Purchase = new
                                         {
                                             pu.PurchaseId,
                                             pu.DateOrdered,
                                             PurchaseType = pu.PurchaseType.Description,
                                             pu.Tax,
                                             PurchaseDetails = from pd in pu.PurchaseDetails
                                                               select new { pd.PriceEach, pd.VatRate, pd.Qty }
                                         }
                                     }).ToList();
                    // Builds one row element per purchase. Supplier name, id, date, type and tax
                    // are nested inside the purchase element, with one child per detail line
                    // holding price, VAT rate and quantity; a null value from the database becomes
                    // an empty element.
                    var report_data = from row in purchases
                                      let pu = row.Purchase
                                      select new XElement
                                      (
                                          pn<BodyLayout.RowLayout>(() => Body.Row),
                                              new XElement(pn(() => row.Purchase),
                                                  new XElement(pn(() => row.SupplierName), row.SupplierName),
                                                  new XElement(pn(() => pu.PurchaseId), pu.PurchaseId),
                                                  new XElement(pn(() => pu.DateOrdered), pu.DateOrdered),
                                                  new XElement(pn(() => pu.PurchaseType), pu.PurchaseType),
                                                  new XElement(pn(() => pu.Tax), pu.Tax),
                                                  from pd in pu.PurchaseDetails
                                                  select new XElement
                                                  (
                                                      pn<PurchaseDetail>(() => PurchaseDetail),
                                                          new XElement(pn(() => pd.PriceEach), pd.PriceEach),
                                                          new XElement(pn(() => pd.VatRate), pd.VatRate),
                                                          new XElement(pn(() => pd.Qty), pd.Qty)
                                                  ))
                                      );
                    return new XElement(typeof(Report).Name, report_data);
                }
            }
        }

        /// <summary>
        /// Start and end dates are written as day/month/year text. The print date also carries the
        /// time and comes from the local clock when the report is built.
        /// </summary>
        private XElement ReportHeader()
        {
            return new XElement(pn<HeaderLayout>(() => Header),
                    new XElement(pn<DateTime>(() => Header.StartDate), StartDate.ToString("dd/MM/yyyy")),
                    new XElement(pn<DateTime>(() => Header.EndDate), EndDate.ToString("dd/MM/yyyy")),
                    new XElement(pn<DateTime>(() => Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")),
                    new XElement(pn<string>(() => Header.CompanyName), IXTETOR.Config.FullCompanyName())
                );
        }

        private XElement ReportBody()
        {
            // Each output row is built from one purchase in ReportData, reading its nested
            // elements by the same pn names used when the data was written.
            return new XElement
            (
                pn<BodyLayout>(() => Body),
                    from row in ReportData.Elements(pn<BodyLayout.RowLayout>(() => Body.Row))
                    let purchase = row.Element(pn<Purchase>(() => Purchase))
                    let purchase_id = purchase.Element(pn<int>(() => Purchase.PurchaseId))
                    orderby (int)purchase_id
                    let date_ordered = purchase.Element(pn<DateTime?>(() => Purchase.DateOrdered))
                    let purchase_type = purchase.Element(pn<PurchaseType>(() => Purchase.PurchaseType))
                    let purchase_details = purchase.Elements(pn<PurchaseDetail>(() => PurchaseDetail))
                    let supplier_name = purchase.Element(pn<string>(() => Body.Row.SupplierName))
                    let tax = purchase.Element(pn<decimal?>(() => Purchase.Tax))
                    let ex_tax_price = (from pd in purchase_details
                                        let unit_price = string.IsNullOrEmpty(pd.Element(pn<decimal?>(() => PurchaseDetail.PriceEach)).Value) ? 0.0m : (decimal?)pd.Element(pn<decimal?>(() => PurchaseDetail.PriceEach))
                                        let qty = string.IsNullOrEmpty(pd.Element(pn<int?>(() => PurchaseDetail.Qty)).Value) ? 0 : (int?)pd.Element(pn<int?>(() => PurchaseDetail.Qty))
                                        select IXTETOR.Maths.RoundedExTaxPrice(unit_price, qty)).Sum()
                    let tax_amount = Report.PurchaseTotalTaxAmount(row.Elements(pn<Purchase>(() => Purchase)))
                    select new XElement
                    (
                        pn<BodyLayout.RowLayout>(() => Body.Row),
                        new XElement(pn<string>(() => Body.Row.SupplierName), supplier_name),
                        new XElement(pn<DateTime>(() => Body.Row.DateOrdered), ((DateTime)date_ordered).ToString("dd/MM/yyyy")),
                        purchase_id,
                        purchase_type,
                        new XElement(pn<decimal>(() => Body.Row.ExTaxPrice), ex_tax_price),
                        new XElement(pn<decimal>(() => Body.Row.TaxAmount), tax_amount),
                        new XElement(pn<decimal>(() => Body.Row.IncTaxPrice), ex_tax_price + tax_amount)
                    )
            );
        }

        private XElement ReportSummary(XElement report_body)
        {
            // summarise takes the rows in x whose PurchaseType text equals d and adds up each
            // row's child element named s. A missing child casts to null and is skipped, and if no
            // row matches, the result is 0.
            Func<XElement, string, string, decimal?> summarise = (x, s, d) =>            
                (from r in x.Elements(pn<SummaryLayout.RowLayout>(() => Summary.Row)) where r.Element(pn<string>(() => Summary.Row.PurchaseType)).Value == d select new { Amount = (decimal?)r.Element(s) }).Sum(a => a.Amount);
            using (var pelviria = new PelviriaEntities())
            {
                // Adds one row for every purchase type in the database, sorted by description in
                // memory after ToList, so a type with no purchases still appears with zero totals.
                // For example, two rows of one type with ExTaxPrice 10 and 5 give 15 for that
                // type. The grand totals from ReportTotal follow the type rows as loose children,
                // without a wrapping element.
                return new XElement(pn<SummaryLayout>(() => Summary), 
                    from pt in pelviria.PurchaseTypes.ToList().OrderBy(pt => pt.Description)
                    select new XElement
                    (
                        pn<SummaryLayout.RowLayout>(() => Summary.Row),
                            new XElement(pn<string>(() => Summary.Row.PurchaseType), pt.Description),
                            new XElement(pn<decimal>(() => Summary.Row.ExTaxPrice), summarise(report_body, pn<decimal>(() => Summary.Row.ExTaxPrice), pt.Description)),
                            new XElement(pn<decimal>(() => Summary.Row.TaxAmount), summarise(report_body, pn<decimal>(() => Summary.Row.TaxAmount), pt.Description)),
                            new XElement(pn<decimal>(() => Summary.Row.IncTaxPrice), summarise(report_body, pn<decimal>(() => Summary.Row.IncTaxPrice), pt.Description))
                    ), ReportTotal(report_body).Elements());
            }
        }

        private XElement ReportTotal(XElement report_body)
        {
            // Adds up the child named s across every body row, skipping rows that lack it; an
            // empty body gives 0.
            Func<XElement, string, decimal?> summarise = (x, s) =>
                (from r in x.Elements(pn<BodyLayout.RowLayout>(() => Body.Row)) select new { Amount = (decimal?)r.Element(s) }).Sum(a => a.Amount);
            return new XElement
                (
                    pn<SummaryLayout>(() => Summary),
                        new XElement(pn<decimal>(() => Summary.ExTaxPrice), summarise(report_body, pn<decimal>(() => Summary.ExTaxPrice))),
                        new XElement(pn<decimal>(() => Summary.TaxAmount), summarise(report_body, pn<decimal>(() => Summary.TaxAmount))),
                        new XElement(pn<decimal>(() => Summary.IncTaxPrice), summarise(report_body, pn<decimal>(() => Summary.IncTaxPrice)))
                );
        }

        private XElement ReportLoad()
        {   
            // The header does not depend on the other parts. The body must be built before the
            // summary, because ReportSummary sums its rows.
            var report_header = ReportHeader();
            var report_body = ReportBody();
            var report_summary = ReportSummary(report_body);            
            // The root element shares its name with the root returned by ReportData.
            return new XElement(typeof(Report).Name, report_header, report_body, report_summary);
        }
    }
}
