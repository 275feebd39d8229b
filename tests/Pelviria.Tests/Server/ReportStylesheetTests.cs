using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Serialization;
using System.Xml.Linq;
using PdfSharp.Pdf.IO;
using RenvaTra.ReportEngine;
using Xunit;
using static IXTETOR.Reports;
using PaymentsReceived = RenvaTra.ReportEngine.PaymentsReceived;
using SalesByProductCategory = RenvaTra.ReportEngine.SalesByProductCategory;

namespace Pelviria.Tests
{
    /// <summary>
    /// The management reports as the client gets them: a report class's XML through its stylesheet
    /// (..\Report\XSL\&lt;ReportType&gt;.xsl with ..\Report\CSS\style.css, placed by the build beside the
    /// server's folder) as HTML and PDF. The report classes read their rows from the database in their
    /// constructors; here the rows are given in the form the class's body holds them and the class's own
    /// ReportSummary totals them.
    /// </summary>
    public class ReportStylesheetTests
    {
        public ReportStylesheetTests()
        {
            // the server's folder, as Program's start sets it
            typeof(Report).Assembly.GetType("RenvaTra.Program").GetMethod("InitialisePaths", BindingFlags.Static | BindingFlags.NonPublic).Invoke(null, null);
        }

        private static T Build<T>(ReportTypeLookup type, XElement header, XElement body) where T : Report
        {
            var report = (T)FormatterServices.GetUninitializedObject(typeof(T));
            var summary = (XElement)typeof(T).GetMethod("ReportSummary", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(report, new object[] { body });
            report.ReportType = type;
            report.ReportXML = new XElement("Report", header, body, summary);
            return report;
        }

        private static XElement Header() => new XElement("Header",
            new XElement("StartDate", "01/03/2026"), new XElement("EndDate", "31/03/2026"),
            new XElement("PrintDate", "01/04/2026 09:00:00"), new XElement("CompanyName", "Test Shop"));

        [Fact]
        public void PaymentsReceivedRendersRowsAndTotalsAsHtmlAndPdf()
        {
            XElement Row(string date, int orderNo, string customer, decimal amount, string type) => new XElement("Row",
                new XElement("PaymentDate", date), new XElement("OrderNo", orderNo), new XElement("CustomerName", customer),
                new XElement("AmountReceived", amount),
                new XElement("Cash", type == "Cash" ? amount : 0.0m), new XElement("Card", type == "Card" ? amount : 0.0m),
                new XElement("Cheque", type == "Cheque" ? amount : 0.0m), new XElement("Other", type == "Other" ? amount : 0.0m));
            var body = new XElement("Body",
                Row("02/03/2026 10:15:00", 1001, "Ann Smith", 1234.50m, "Card"),
                Row("05/03/2026 16:40:00", 1002, "Bolt Ltd", 20.25m, "Cash"));

            var report = Build<PaymentsReceived>(ReportTypeLookup.PaymentsReceived, Header(), body);

            string html = report.SaveAs(StringFormats.HTML);
            Assert.StartsWith("<!DOCTYPE html", html);
            Assert.Contains("Ann Smith", html);
            Assert.Contains("1,234.50", html);
            Assert.Contains("01/03/2026", html);
            Assert.Contains("1,254.75", html); // the total received, summed by the class
            Assert.DoesNotContain("|CSSSTYLE|", html);
            Assert.Contains("border-collapse", html);

            // the server's own font stand-in (its App.config makes it with the first database context; no context here)
            new PdfSharpOnMono.MachineFonts();
            byte[] pdf = report.SaveAs(ByteArrayFormats.PDF);
            using (var document = PdfReader.Open(new MemoryStream(pdf), PdfDocumentOpenMode.Import))
                Assert.True(document.PageCount > 0);
        }

        [Fact]
        public void SalesByProductCategoryShowsEachCategoryAndSubcategoryWithItsTotals()
        {
            XElement Measures(int qty, decimal price, decimal profit) => new XElement("x",
                new XElement("Quantity", qty), new XElement("ExTaxPrice", price),
                new XElement("RetailQuantity", qty), new XElement("RetailExTaxPrice", price),
                new XElement("TradeQuantity", 0), new XElement("TradeExTaxPrice", 0.0m),
                new XElement("GrossProfit", profit), new XElement("RetailGrossProfit", profit), new XElement("TradeGrossProfit", 0.0m));
            XElement Row(int sku, string description, int qty, decimal price, decimal profit) =>
                new XElement("Row", new XElement("ProductSKU", sku), new XElement("ProductDescription", description), Measures(qty, price, profit).Elements());

            var cables = new XElement("SubGroup", new XAttribute("SubGroupName", "Cables"),
                Measures(3, 30.00m, 12.00m).Elements(), Row(11, "HDMI lead", 3, 30.00m, 12.00m));
            var chargers = new XElement("SubGroup", new XAttribute("SubGroupName", "Chargers"),
                Measures(1, 15.00m, 5.00m).Elements(), Row(12, "USB charger", 1, 15.00m, 5.00m));
            var software = new XElement("SubGroup", new XAttribute("SubGroupName", "Licences"),
                Measures(2, 200.00m, 80.00m).Elements(), Row(21, "Office suite", 2, 200.00m, 80.00m));
            var body = new XElement("Body",
                new XElement("Group", new XAttribute("GroupName", "Accessories"), Measures(4, 45.00m, 17.00m).Elements(), cables, chargers),
                new XElement("Group", new XAttribute("GroupName", "Software"), Measures(2, 200.00m, 80.00m).Elements(), software));

            string html = Build<SalesByProductCategory>(ReportTypeLookup.SalesByProductCategory, Header(), body).SaveAs(StringFormats.HTML);

            // the page's table rows as their cells' text, found by the first cell
            XNamespace x = "http://www.w3.org/1999/xhtml";
            var rows = XElement.Parse(html.Substring(html.IndexOf("<html", StringComparison.Ordinal))).Descendants(x + "tr");
            string[] Cells(string first) => rows.Select(r => r.Elements(x + "td").Select(c => c.Value.Trim()).ToArray())
                .Single(c => c.Length > 0 && c[0] == first);

            Assert.Single(Cells("Accessories"));                     // the category heading
            Assert.Single(Cells("Chargers"));                        // a subcategory heading
            Assert.Equal(new[] { "12", "USB charger", "1", "15.00" }, Cells("12").Take(4));
            Assert.Equal(new[] { "4", "45.00" }, Cells("Total for Accessories").Skip(1).Take(2));
            Assert.Equal("17.00", Cells("Total for Accessories")[7]);
            // the report's total over the categories, summed by the class
            Assert.Equal(new[] { "6", "245.00" }, Cells("Total").Skip(1).Take(2));
            Assert.Equal("97.00", Cells("Total")[7]);
        }
    }
}
