/*
 * Builds reports from an XML document: ReportHTML reads an XSL stylesheet named after ReportType
 * and a shared CSS file from disk, splices the CSS into the stylesheet and runs the XSLT over
 * ReportXML. ReportPDF renders that HTML to A4 pages and stamps a page counter and timestamp on
 * each page. The two SaveAs overloads route a requested format to XML text, HTML or PDF bytes.
 * ReportType and ReportXML must be set before rendering. Static helpers total order, purchase and
 * payment amounts from XElement collections, and PaymentRows queries the database for payment
 * report rows.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using System.Xml;
using System.Xml.Linq;
using System.Xml.Xsl;


using PdfSharp;
using TheArtOfDev.HtmlRenderer.PdfSharp;
using PdfSharp.Pdf;
using PdfSharp.Drawing;

namespace RenvaTra.ReportEngine
{
    public class Report
    {
        /// <summary>
        /// Hands the expression to Helpers.PropName and returns its result unchanged.
        /// </summary>
        protected static string pn<T>(System.Linq.Expressions.Expression<Func<T>> expression)
        {
            return IXTETOR.Helpers.PropName(expression);
        }

        public IXTETOR.Reports.ReportTypeLookup ReportType { get; set; }
        public XElement ReportXML { get; set; }

        #region Property

        /// <summary>
        /// Reads the stylesheet from disk on every access, with nothing cached. The file name is
        /// ReportType formatted as text, so an enum value X resolves to
        /// ServicePath\..\Report\XSL\X.xsl.
        /// </summary>
        private string ReportXSL
        {
            get
            {
                try
                {
                    string relativePath = @"..\Report\XSL\{0}.xsl";

                    string absolutePath;
                    // GetFullPath collapses the ".." so the Report folder is found beside the
                    // service folder, not inside it.
                    using (StreamReader sr = new StreamReader(System.IO.Path.GetFullPath(System.IO.Path.Combine(Program.ServicePath, String.Format(relativePath, ReportType)))))
                    {
                        absolutePath = sr.ReadToEnd();
                        absolutePath = absolutePath.Replace("|APPLICATIONPATH|", "file:///" + System.AppDomain.CurrentDomain.BaseDirectory);
                    }
                    return absolutePath;
                }
                catch (Exception ex)
                {
                    Log.WriteLine("ReportXSL: " + IXTETOR.Exceptions.ToString(ex));
                    // The bare throw rethrows after logging, so callers still see the original
                    // exception and stack trace.
                    throw;
                }
            }
        }

        /// <summary>
        /// Loads the single style.css shared by every report type, with the same folder resolution
        /// and |APPLICATIONPATH| substitution as ReportXSL.
        /// </summary>
        private string ReportCSS
        {
            get
            {
                try
                {
                    string relativePath = @"..\Report\CSS\style.css";

                    string absolutePath;
                    using (StreamReader sr = new StreamReader(System.IO.Path.GetFullPath(System.IO.Path.Combine(Program.ServicePath, relativePath))))
                    {
                        absolutePath = sr.ReadToEnd();
                        absolutePath = absolutePath.Replace("|APPLICATIONPATH|", "file:///" + System.AppDomain.CurrentDomain.BaseDirectory);
                    }
                    return absolutePath;
                }
                catch (Exception ex)
                {
                    Log.WriteLine("ReportCSS: " + IXTETOR.Exceptions.ToString(ex));
                    throw;
                }
            }
        }
        #endregion

        #region Methods

        /// <summary>
        /// Each call re-reads both files, recompiles the XSLT and re-serializes ReportXML, so
        /// changes on disk show up at once. A null ReportXML fails at its ToString call.
        /// </summary>
        public string ReportHTML()
        {
            try
            {
                // Places the whole CSS text at the |CSSSTYLE| marker, so the styles end up inline
                // in the generated page rather than linked.
                string p = ReportXSL.Replace("|CSSSTYLE|", ReportCSS);

                StringWriter html = new StringWriter();
                using (XmlReader transformXSL = XmlReader.Create(new StringReader(p)))
                using (XmlReader transformXML = XmlReader.Create(new StringReader(ReportXML.ToString())))
                using (XmlWriter transformedXML = XmlWriter.Create(html))
                {
                    XslCompiledTransform xslt = new XslCompiledTransform();
                    xslt.Load(transformXSL);
                    xslt.Transform(transformXML, transformedXML);
                }

                // html is read only after the using block has disposed the XmlWriter, which
                // flushes the transform output into the StringWriter. The XHTML doctype is then
                // prepended to it.
                return @"<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" + System.Environment.NewLine + html.ToString();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        public byte[] ReportPDF()
        {

            // One timestamp is taken up front, so every page shows the same generation time.
            DateTime d = DateTime.Now;

            // The 50-point bottom margin keeps rendered content clear of the footer line drawn 30
            // points above the page bottom.
            PdfGenerateConfig config = new PdfGenerateConfig()
            {
                PageSize = PdfSharp.PageSize.A4,
                MarginTop = 20,
                MarginRight = 20,
                MarginBottom = 50,
                MarginLeft = 20
            };

            PdfDocument pdf = PdfGenerator.GeneratePdf(ReportHTML(), config);

            XFont pageStyle = new XFont("Verdana", 8);
            // The total is read once so every footer shows the same "of N".
            int pages = pdf.PageCount;

            for (int i = 0; i < pages; i++)
            {
                // Drawing through FromPdfPage adds to the page the HTML renderer already produced.
                using (XGraphics gfx = XGraphics.FromPdfPage(pdf.Pages[i]))
                {

                    XStringFormat format = new XStringFormat();
                    format.Alignment = XStringAlignment.Near;
                    format.LineAlignment = XLineAlignment.Near;

                    string pageText = "Page " + (i + 1) + " of " + pages;
                    XSize size = gfx.MeasureString(pageText, pageStyle);

                    XRect rectPageNumber = new XRect(new XPoint(), gfx.PageSize);
                    // Moves the page-sized rectangle so its top-left corner sits where the text
                    // starts; on an A4 page (595 × 842 points) the counter starts at x = 595 −
                    // textWidth − 35, y = 812, ending 35 points from the right edge.
                    rectPageNumber.Offset(gfx.PageSize.Width - size.Width - 35, gfx.PageSize.Height - 30);
                    gfx.DrawString(pageText, pageStyle, XBrushes.Black, rectPageNumber, format);

                    XRect rectDateTime = new XRect(new XPoint(), gfx.PageSize);
                    // The date starts 35 points from the left edge on the same baseline as the
                    // page counter.
                    rectDateTime.Offset(35, gfx.PageSize.Height - 30);
                    gfx.DrawString(d.ToString("dd/MM/yyyy HH:mm"),
                        pageStyle, XBrushes.Black, rectDateTime, format);
                }
            }

            MemoryStream stream = new MemoryStream();
            // Passing false leaves the MemoryStream open so its bytes can be copied out with
            // ToArray.
            pdf.Save(stream, false);
            return stream.ToArray();
        }

        /// <summary>
        /// Any format other than HTML or XML yields an empty string, not an exception.
        /// </summary>
        public string SaveAs(IXTETOR.Reports.StringFormats Format)
        {
            switch (Format)
            {
                case IXTETOR.Reports.StringFormats.HTML:
                    return ReportHTML();
                case IXTETOR.Reports.StringFormats.XML:
                    return ReportXML.ToString();
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Only PDF is produced; any other value returns null, so callers must check.
        /// </summary>
        public byte[] SaveAs(IXTETOR.Reports.ByteArrayFormats Format)
        {
            switch (Format)
            {
                case IXTETOR.Reports.ByteArrayFormats.PDF:
                    return ReportPDF();
                default:
                    return null;
            }
        }

        /// <summary>
        /// Each OrderDetail line passes its UnitPrice, TaxRate and Qty to Maths.RoundedIncTaxPrice,
        /// with null for a missing element. Line results are summed per order, then across orders.
        /// </summary>
        public static decimal OrderTotalIncTaxPrice(IEnumerable<XElement> Orders)
        {
            // ToList makes the input enumerate once for both the emptiness check and the query.
            List<XElement> y = Orders.ToList();

            if (!y.Any()) return 0.0m;

            return (from o in y
                    select (from oi in o.Elements("OrderDetail")
                            let u = (decimal?)oi.Element("UnitPrice")
                            let t = (double?)oi.Element("TaxRate")
                            let q = (int?)oi.Element("Qty")
                            select IXTETOR.Maths.RoundedIncTaxPrice(
                                u, t, q)).Sum()
                    ).Sum();
        }

        /// <summary>
        /// If a purchase's Tax element holds a non-zero value, its lines go through
        /// RoundedIncTaxPrice at rate 0.00 instead of their VatRate. The Tax value is then added on
        /// top. For example, Tax 12.50 with two lines gives both lines at rate 0 plus 12.50.
        /// </summary>
        public static decimal PurchaseTotalIncTaxPrice(IEnumerable<XElement> Purchases)
        {
            try
            {
                List<XElement> y = Purchases.ToList();

                // Each PurchaseDetail must have PriceEach, VatRate and Qty children, since .Value
                // is read on them directly. Empty text counts as 0.
                return y.Any() ? (from pu in y
                                  let tax = pu.Element("Tax")
                                  let taxOverride = (decimal?)pu.Element("Tax") ?? 0.0m
                                  select
                                      (from pi in pu.Elements("PurchaseDetail")
                                       let pr = string.IsNullOrEmpty(
                                           pi.Element("PriceEach").Value) ?
                                               0.0m : (decimal?)pi.Element("PriceEach")
                                       let vr = string.IsNullOrEmpty(
                                           pi.Element("VatRate").Value) ?
                                               0.00 : (double?)pi.Element("VatRate")
                                       let q = string.IsNullOrEmpty(
                                           pi.Element("Qty").Value) ?
                                               0 : (int?)pi.Element("Qty")
                                       select
                                           taxOverride != 0.0m ?
                                           IXTETOR.Maths.RoundedIncTaxPrice(pr, 0.00, q)
                                           :
                                           IXTETOR.Maths.RoundedIncTaxPrice(pr, vr, q))
                                      .Sum() + (tax != null && !tax.IsEmpty ? ((decimal?)tax ?? 0.0m) : 0.0m))
                                      .Sum() : 0.0m;

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Sums Maths.RoundedTaxAmount over every PurchaseDetail line per purchase, plus that
        /// purchase's Tax value, then totals across purchases. PriceEach, VatRate and Qty children
        /// must exist, and empty text in them is read as 0.
        /// </summary>
        public static decimal PurchaseTotalTaxAmount(IEnumerable<XElement> Purchases)
        {

            List<XElement> y = Purchases.ToList();

            if (!y.Any()) return 0.0m;

            // Here any non-empty Tax element holding a non-zero value switches the lines to a 0 rate.
            // The Tax value then counts as the purchase's whole tax amount.
            return (from pu in y
                    let tax = pu.Element("Tax")
                    select
                        (from pi in pu.Elements("PurchaseDetail")
                         let pr = string.IsNullOrEmpty(
                             pi.Element("PriceEach").Value) ?
                                 0.0m : (decimal?)pi.Element("PriceEach")
                         let vr = string.IsNullOrEmpty(
                             pi.Element("VatRate").Value) ?
                                 0.00 : (double?)pi.Element("VatRate")
                         let q = string.IsNullOrEmpty(
                             pi.Element("Qty").Value) ?
                                 0 : (int?)pi.Element("Qty")
                         select
                             tax != null && !tax.IsEmpty && (decimal?)tax != 0.0m ?
                             IXTETOR.Maths.RoundedTaxAmount(pr, 0.00, q)
                             :
                             IXTETOR.Maths.RoundedTaxAmount(pr, vr, q))
                    .Sum() + (tax != null && !tax.IsEmpty ? ((decimal?)tax ?? 0.0m) : 0.0m)
                        ).Sum();
        }

        /// <summary>
        /// The input elements are containers, and their Payment children are totalled as MoneyIn
        /// minus MoneyOut. For example, MoneyIn 100 with MoneyOut 30 gives 70, and &lt;MoneyIn/&gt;
        /// with MoneyOut 20 gives −20.
        /// </summary>
        public static decimal Deposit(IEnumerable<XElement> Payments)
        {
            List<XElement> y = Payments.ToList();

            // Each Payment must have MoneyIn and MoneyOut children, because IsEmpty is read on
            // them without a null check.
            if (!y.Elements("Payment").Any()) return 0.0m;

            return (from p in y.Elements("Payment")
                    let moneyIn = p.Element("MoneyIn").IsEmpty ? 0.0m : (decimal?)p.Element("MoneyIn")
                    let moneyOut = p.Element("MoneyOut").IsEmpty ? 0.0m : (decimal?)p.Element("MoneyOut")
                    select (moneyIn ?? 0.0m) + (moneyOut * -1 ?? 0.0m)).Sum();
        }

        /// <summary>
        /// The customer payments against orders made in the range (a supplier payment with the same number
        /// is none of them), as the payment reports read them: one Row per payment holding the order's
        /// Customer and the Payment (its PaymentType is the payment method's type, e.g. Cash or Card). With
        /// byTill only payments taken at a till are given, each Row naming the till in GroupName: the till
        /// whose routing sends that method type to the payment's account.
        /// </summary>
        protected static XElement PaymentRows(DateTime start, DateTime end, bool byTill)
        {
            using (var db = new PelviriaEntities())
            {
                // The date range includes both ends. The inner join to Orders drops any sale
                // payment whose OurRef matches no OrderNo. ToList runs the query while the context
                // is still open.
                var payments = (from p in db.Payments
                                where p.PaymentDate >= start && p.PaymentDate <= end && p.OurRef != null && p.PaymentTypeId == (int)IXTETOR.Payments.PaymentType.Sale
                                join o in db.Orders on p.OurRef equals (int?)o.OrderNo
                                select new
                                {
                                    p.PaymentDate, p.OurRef, p.MoneyIn, p.MoneyOut, p.PaymentAccountId,
                                    p.PaymentMethod.PaymentMethodTypeId,
                                    PaymentType = p.PaymentMethod.PaymentMethodType.Description,
                                    o.Customer.Title, o.Customer.Company, o.Customer.FirstName, o.Customer.Surname
                                }).ToList();
                // Routings are loaded once, and only for the till view. They are then matched in
                // memory against each payment.
                var routings = byTill
                    ? db.TillPaymentAccountRoutings.Select(r => new { r.DestPaymentAccountId, r.PaymentMethodTypeId, r.Computer.ComputerName }).ToList()
                    : null;

                // The root element is named after this class, so report stylesheets match a root
                // named Report.
                return new XElement(typeof(Report).Name,
                    from p in payments
                    let till = byTill ? routings.FirstOrDefault(r => r.DestPaymentAccountId == p.PaymentAccountId && r.PaymentMethodTypeId == p.PaymentMethodTypeId) : null
                    where !byTill || till != null
                    select new XElement("Row",
                        byTill ? new XElement("GroupName", till.ComputerName) : null,
                        new XElement(nameof(Customer),
                            new XElement(nameof(Customer.Title), p.Title),
                            new XElement(nameof(Customer.Company), p.Company),
                            new XElement(nameof(Customer.FirstName), p.FirstName),
                            new XElement(nameof(Customer.Surname), p.Surname)),
                        new XElement(nameof(Payment),
                            new XElement(nameof(Payment.PaymentDate), p.PaymentDate),
                            new XElement(nameof(Payment.OurRef), p.OurRef),
                            new XElement(nameof(Payment.MoneyIn), p.MoneyIn),
                            new XElement(nameof(Payment.MoneyOut), p.MoneyOut),
                            new XElement(nameof(Payment.PaymentType), p.PaymentType))));
            }
        }
        #endregion
    }
}
