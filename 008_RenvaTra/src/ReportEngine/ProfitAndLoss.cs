/*
 * Builds a profit-and-loss report as XML for a date range at construction time. It runs the Sales
 * and Purchases reports for the same range and keeps the rows under each one's Summary element. It
 * then adds a header and a net summary that subtracts purchase totals from sales totals. The
 * constructor must set both dates before ReportLoad runs, because the data properties read them,
 * and the result is stored in ReportXML.
 */
using System;
using System.Linq;
using System.Xml.Linq;
using IXTETOR;
using static IXTETOR.Reports;
using System.Data;
using System.Security.Policy;

namespace RenvaTra.ReportEngine
{
    public class ProfitAndLoss : Report
    {
        /// <summary>
        /// Header and Summary appear only inside lambdas passed to pn, where their members supply
        /// element names; their fields are never assigned.
        /// </summary>
        readonly HeaderLayout Header = new HeaderLayout();
        readonly SummaryLayout Summary = new SummaryLayout();

        DateTime StartDate { get; set; }
        DateTime EndDate { get; set; }

        #region Layout
        class HeaderLayout
        {
                    public DateTime StartDate;
                    public DateTime EndDate;
                    public DateTime PrintDate;
                    public string CompanyName;
        }
        class SummaryLayout
        {
            public RowLayout Row = new RowLayout();
                        public class RowLayout
                        {

                        }
            public string OrderType;
            public string PurchaseType;
            public decimal ExTaxPrice;
            public decimal TaxAmount;
            public decimal IncTaxPrice;
        }
        #endregion

        #region Data
        XElement ReportSales
        {
            get
            {
                // Each read of this property runs a new Sales report for the current dates and
                // parses its XML output.
                Sales report_data = new Sales(StartDate,EndDate);
                XElement report = XElement.Parse(report_data.SaveAs(StringFormats.XML));
                // If the parsed report has no such element, summary is null and the next line
                // throws.
                XElement summary = report.Element(pn(() => Summary));
                // The copied rows are wrapped in a new element named "Sales", the type's name.
                return new XElement(typeof(Sales).Name, summary.Elements().Select(summary_row => summary_row));
                
            }
        }
        XElement ReportPurchases
        {
            get
            {
                RenvaTra.ReportEngine.Purchases report_data = new RenvaTra.ReportEngine.Purchases(StartDate,EndDate);
                XElement report = XElement.Parse(report_data.SaveAs(StringFormats.XML));
                XElement summary = report.Element(pn(() => Summary));
                // Wrapped the same way, in an element named "Purchases".
                return new XElement(typeof(Purchases).Name, summary.Elements().Select(summary_row => summary_row));
            }
        }
        #endregion

        XElement ReportHeader()
        {
            return new XElement(pn(() => Header),
                      new XElement(pn(() => Header.StartDate), StartDate.ToString("dd/MM/yyyy")),
                      new XElement(pn(() => Header.EndDate), EndDate.ToString("dd/MM/yyyy")),
                      new XElement(pn(() => Header.PrintDate), DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")),
                      new XElement(pn(() => Header.CompanyName), IXTETOR.Config.FullCompanyName()));
        }

        XElement ReportSummary(XElement sales, XElement purchases)
        {
            // 1=IN (+ve), -1=OUT (-ve)
            int direction = -1;

            decimal? GetSum(XElement x, string s)
            {
                // A row lacking the named element yields null, which Sum skips; with no rows the
                // sum is 0.
                return x.Elements(pn(() => Summary.Row)).Select(r => new { r, XV = (decimal?)r.Element(s) }).Select(a => a.XV).Sum();
            }

            // Each amount is sales + purchases * direction; for example, an ExTaxPrice of 1000 in
            // sales and 400 in purchases gives 1000 + 400 * -1 = 600.
            XElement summary = new XElement(pn(() => Summary),
                            new XElement(pn(() => Summary.ExTaxPrice), GetSum(sales, pn(() => Summary.ExTaxPrice)) + (GetSum(purchases, pn(() => Summary.ExTaxPrice)) * direction)),
                            new XElement(pn(() => Summary.TaxAmount), GetSum(sales, pn(() => Summary.TaxAmount)) + (GetSum(purchases, pn(() => Summary.TaxAmount)) * direction)),
                            new XElement(pn(() => Summary.IncTaxPrice), GetSum(sales, pn(() => Summary.IncTaxPrice)) + (GetSum(purchases, pn(() => Summary.IncTaxPrice)) * direction)));
            return summary;
        }


        XElement ReportLoad()
        {
            XElement header = ReportHeader();
            XElement sales = ReportSales;
            XElement purchases = ReportPurchases;
            XElement summary = ReportSummary(sales, purchases);

            // The root is named "Report", with children in the order header, sales, purchases,
            // summary.
            return new XElement(typeof(Report).Name, header, sales, purchases, summary);
        }

        public ProfitAndLoss(DateTime start_date, DateTime end_date)
        {
            ReportType = ReportTypeLookup.ProfitAndLoss;

            StartDate = start_date;
            EndDate = end_date;

            // The XML is built once here, so it reflects the dates passed to the constructor.
            ReportXML = ReportLoad();

            
        }
    }
}
