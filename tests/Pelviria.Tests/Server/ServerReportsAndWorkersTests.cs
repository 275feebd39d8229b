/*
 * Seeds one run's supplier, category, subcategory, two products, a customer with two invoiced
 * orders, a stock allocation, a two-line purchase and three payments through the shared context,
 * then renders every report group three ways and checks both the format of each output and the
 * figures these rows produce. Rows and Value find a report's XML rows by a run-tagged name, so
 * rows from other tests or runs never enter the counts or sums. The second test copies an order
 * whose customer has no payment terms and reads back the copy's customer, terms and line
 * quantities.
 */
using System;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using Xunit;
using Db = IXTETOR.db;
using Reports = IXTETOR.Reports;
using X = IXTETOR;

namespace Pelviria.Tests
{
    /// <summary>
    /// The management reports (each as XML, HTML and PDF) and a rule the server's repeat orders rest on, run as the client runs them: through 022's own calls, over
    /// its connector, to the server the ServerHost fixture starts, on data each test makes (names carry a token of the
    /// run, so runs and other tests' rows don't meet).
    /// </summary>
    [Collection("Server")]
    public class ServerReportsAndWorkersTests : ServerClientTests
    {
        public ServerReportsAndWorkersTests(ServerHost server) : base(server)
        {
        }

        /// <summary>The report's XML body rows whose element (by name) holds the value.</summary>
        private static XElement[] Rows(string xml, string element, string value) =>
            XElement.Parse(xml).Descendants("Row").Where(r => r.Descendants(element).Any(e => e.Value == value)).ToArray();

        /// <summary>
        /// Both Single calls throw unless exactly one row matches and it holds exactly one wanted
        /// element, so a duplicated name fails the test instead of being summed; the cast parses
        /// the element's text as a decimal.
        /// </summary>
        private static decimal Value(string xml, string element, string value, string wanted) => (decimal)Rows(xml, element, value).Single().Descendants(wanted).Single();

        [Fact]
        public void ReportsAsXmlHtmlAndPdf()
        {
            var ctx = Ctx();
            var supplier = Add(ctx, "Suppliers", new Db.Supplier { Name = "Supplier " + Run, CreditLimit = 1000m });
            int category = X.Products.Categories.Add("Fixings " + Run, 50, 25);
            int subcategory = X.Products.Categories.Subcategories.Add("Steel " + Run, category, 50, 25);
            // Margins are taken on the selling price, as the price-list checks below trace: the
            // bolt's cost of 10 at 50% is 20 ex tax and at 25% is 13.33.
            Db.Product NewProduct(string description, decimal cost, int stock, int minimum) => Add(ctx, "Products", new Db.Product
            {
                Description = description + " " + Run, CostPrice = cost, StockLevel = stock, MinStockLevel = minimum, ReorderWhenLow = true, ReorderQty = 10, RetailMargin = 50, TradeMargin = 25,
                TaxId = 1, Allocatable = true, Published = true, Discontinued = false, SupplierId = supplier.SupplierId, CategoryId = category, SubcategoryId = subcategory, ItemTypeId = 1
            });
            // The bolt's stock of 3 is under its minimum of 5, while the nut's 2 is above its
            // minimum of 0 and also covers its order of 1.
            var bolt = NewProduct("Bolt", 10m, 3, 5);
            var nut = NewProduct("Nut", 4m, 2, 0);
            var customer = Add(ctx, "Customers", new Db.Customer { FirstName = "Ann", Surname = "Report " + Run, Active = true, CreditLimit = 500m });
            // One timestamp for every date, so the window of a day either side holds all the
            // seeded rows.
            DateTime now = DateTime.Now;
            Db.OrderDetail NewOrder(Db.Product product, int qty, decimal price)
            {
                // Each line gets its own invoiced, unpaid order for the one customer, so the
                // debtor and sales reports see two orders.
                var order = Add(ctx, "Orders", new Db.Order { CustomerId = customer.CustomerId, StatusId = 11, OrderTypeId = 1, DatePlaced = now, DateOrdered = now, Invoiced = true, DateInvoiced = now, Paid = false, Comments = "Job " + Run });
                return Add(ctx, "OrderDetails", new Db.OrderDetail { OrderNo = order.OrderNo, Sku = product.SKU, Qty = qty, UnitPrice = price, TaxRate = 20, TaxId = 1, StatusId = 1 });
            }
            var first = NewOrder(bolt, 5, 20m);   // 120.00 with tax
            var second = NewOrder(nut, 1, 10m);   // 12.00 with tax
            // One of the bolt's 3 in stock is allocated to the first line, the basis of the
            // outstanding and free quantities checked below.
            Add(ctx, "ProductsAllocatedToOrders", new Db.ProductsAllocatedToOrder { Sku = bolt.SKU, OrderDetailsId = first.OrderDetailsId, QtyAllocated = 1 });
            // 30 paid against the first order's number, the PaymentsReceived amount and the part
            // of the debt already paid.
            Add(ctx, "Payments", new Db.Payment { PaymentDate = now, PaymentAccountId = 2, PaymentMethodId = 1, UserId = 1, PaymentTypeId = 1, OurRef = first.OrderNo.Value, MoneyIn = 30m, MoneyOut = 0m });
            var purchase = Add(ctx, "Purchases", new Db.Purchase { DateCreated = now, DateOrdered = now, DateInvoiced = now, Paid = false, UserId = 1, PurchaseStatusId = 2, PurchaseTypeId = 1, SupplierId = supplier.SupplierId });
            // The purchase's lines come to 4 × 10 and 5 × 2 ex tax, 48 + 12 = 60 with their 20%
            // VAT.
            Add(ctx, "PurchaseDetails", new Db.PurchaseDetail { PurchaseId = purchase.PurchaseId, Description = "Bolts", OurSku = bolt.SKU.ToString(), Qty = 4, PriceEach = 10m, VatRate = 20 });
            Add(ctx, "PurchaseDetails", new Db.PurchaseDetail { PurchaseId = purchase.PurchaseId, Description = "Nuts", OurSku = nut.SKU.ToString(), Qty = 5, PriceEach = 2m, VatRate = 20 });
            Add(ctx, "Payments", new Db.Payment { PaymentDate = now, PaymentAccountId = 1, PaymentMethodId = 1, UserId = 1, PaymentTypeId = 2, OurRef = purchase.PurchaseId, MoneyIn = 0m, MoneyOut = 20m });
            // a supplier payment with one of the orders' numbers (another purchase's) pays nothing on that order
            int other = first.OrderNo != purchase.PurchaseId ? first.OrderNo.Value : second.OrderNo.Value;
            // The choice of other avoids the first order's number when it equals the purchase id,
            // so these 5 are never paid against the purchase; AgedCreditors staying at 40 and
            // AgedDebtors at 102 show they are counted on neither.
            Add(ctx, "Payments", new Db.Payment { PaymentDate = now, PaymentAccountId = 1, PaymentMethodId = 1, UserId = 1, PaymentTypeId = 2, OurRef = other, MoneyIn = 0m, MoneyOut = 5m });
            DateTime from = now.AddDays(-1), to = now.AddDays(1);

            // each report group as XML, HTML and PDF
            var reports = new (string Name, Func<string> Xml, Func<string> Html, Func<byte[]> Pdf)[]
            {
                ("ActiveJobsList", () => Reports.ActiveJobsList.XML(), () => Reports.ActiveJobsList.HTML(), () => Reports.ActiveJobsList.PDF()),
                ("AgedCreditors", () => Reports.AgedCreditors.XML(), () => Reports.AgedCreditors.HTML(), () => Reports.AgedCreditors.PDF()),
                ("AgedDebtors", () => Reports.AgedDebtors.XML(), () => Reports.AgedDebtors.HTML(), () => Reports.AgedDebtors.PDF()),
                ("LoyaltyPoints", () => Reports.LoyaltyPoints.XML(), () => Reports.LoyaltyPoints.HTML(), () => Reports.LoyaltyPoints.PDF()),
                ("ProductsNeededForOrders", () => Reports.ProductsNeededForOrders.XML(), () => Reports.ProductsNeededForOrders.HTML(), () => Reports.ProductsNeededForOrders.PDF()),
                ("ProductsNeededForStock", () => Reports.ProductsNeededForStock.XML(), () => Reports.ProductsNeededForStock.HTML(), () => Reports.ProductsNeededForStock.PDF()),
                ("ProductsNeededBySupplier", () => Reports.ProductsNeededBySupplier.XML(supplier.SupplierId), () => Reports.ProductsNeededBySupplier.HTML(supplier.SupplierId), () => Reports.ProductsNeededBySupplier.PDF(supplier.SupplierId)),
                ("StockTake", () => Reports.StockTake.XML(), () => Reports.StockTake.HTML(), () => Reports.StockTake.PDF()),
                ("TotalValueOfStock", () => Reports.TotalValueOfStock.XML(), () => Reports.TotalValueOfStock.HTML(), () => Reports.TotalValueOfStock.PDF()),
                ("RetailPriceList", () => Reports.RetailPriceList.XML(), () => Reports.RetailPriceList.HTML(), () => Reports.RetailPriceList.PDF()),
                ("TradePriceList", () => Reports.TradePriceList.XML(), () => Reports.TradePriceList.HTML(), () => Reports.TradePriceList.PDF()),
                ("PaymentsReceived", () => Reports.PaymentsReceived.XML(from, to), () => Reports.PaymentsReceived.HTML(from, to), () => Reports.PaymentsReceived.PDF(from, to)),
                ("PaymentsReceivedByCustomer", () => Reports.PaymentsReceivedByCustomer.XML(from, to), () => Reports.PaymentsReceivedByCustomer.HTML(from, to), () => Reports.PaymentsReceivedByCustomer.PDF(from, to)),
                ("PaymentsReceivedByTill", () => Reports.PaymentsReceivedByTill.XML(from, to), () => Reports.PaymentsReceivedByTill.HTML(from, to), () => Reports.PaymentsReceivedByTill.PDF(from, to)),
                ("ProfitAndLoss", () => Reports.ProfitAndLoss.XML(from, to), () => Reports.ProfitAndLoss.HTML(from, to), () => Reports.ProfitAndLoss.PDF(from, to)),
                ("Purchases", () => Reports.Purchases.XML(from, to), () => Reports.Purchases.HTML(from, to), () => Reports.Purchases.PDF(from, to)),
                ("Sales", () => Reports.Sales.XML(from, to), () => Reports.Sales.HTML(from, to), () => Reports.Sales.PDF(from, to)),
                ("SalesByProductCategory", () => Reports.SalesByProductCategory.XML(from, to), () => Reports.SalesByProductCategory.HTML(from, to), () => Reports.SalesByProductCategory.PDF(from, to)),
                ("SalesBySupplier", () => Reports.SalesBySupplier.XML(from, to), () => Reports.SalesBySupplier.HTML(from, to), () => Reports.SalesBySupplier.PDF(from, to)),
                ("TradeSales", () => Reports.TradeSales.XML(from, to), () => Reports.TradeSales.HTML(from, to), () => Reports.TradeSales.PDF(from, to)),
            };
            // The XML and HTML are each built once and kept by report name for the figure checks
            // below; each PDF is only checked by its first bytes.
            var xml = reports.ToDictionary(r => r.Name, r => r.Xml());
            var html = reports.ToDictionary(r => r.Name, r => r.Html());
            foreach (var r in reports)
            {
                Assert.StartsWith("<Report>", xml[r.Name]);
                Assert.Contains("<html", html[r.Name]);
                // A PDF begins with the ASCII bytes "%PDF"; an array shorter than four bytes makes
                // GetString throw instead.
                Assert.Equal("%PDF", Encoding.ASCII.GetString(r.Pdf(), 0, 4));
            }
            // the stylesheet's page: the rows and the class's totals, with the report's CSS put in
            Assert.Contains("Ann Report " + Run, html["PaymentsReceived"]);
            // The placeholder must be gone, replaced by the report's CSS, whose border-collapse
            // rule the next line finds.
            Assert.DoesNotContain("|CSSSTYLE|", html["PaymentsReceived"]);
            Assert.Contains("border-collapse", html["PaymentsReceived"]);
            // Both products sit in the one run category and subcategory, so both sales fall under
            // a single category total.
            Assert.Contains("Total for Fixings " + Run, html["SalesByProductCategory"]);
            Assert.Contains("Steel " + Run, html["SalesByProductCategory"]);

            // Both orders carry the run's comment, one active-job row each.
            Assert.Equal(2, Rows(xml["ActiveJobsList"], "Comments", "Job " + Run).Length);
            // 120 + 12 invoiced with tax, less the 30 paid against the first order.
            Assert.Equal(102m, Value(xml["AgedDebtors"], "CustomerName", "Ann Report " + Run, "TotalOwed"));
            // 60 owed on the purchase less the 20 paid against its id.
            Assert.Equal(40m, Value(xml["AgedCreditors"], "Name", supplier.Name, "TotalOwed"));
            // Sales lists one row per order line in this order: 5 × 20 + 20% = 120 and 1 × 10 +
            // 20% = 12.
            Assert.Equal(new[] { 120m, 12m }, Rows(xml["Sales"], "CustomerName", "Ann Report " + Run).Select(r => (decimal)r.Element("IncTaxPrice")));
            Assert.Equal(30m, Value(xml["PaymentsReceived"], "CustomerName", "Ann Report " + Run, "AmountReceived"));
            // One row for the supplier holding both lines with VAT: 48 + 12 = 60.
            Assert.Equal(60m, Value(xml["Purchases"], "SupplierName", supplier.Name, "IncTaxPrice"));
            // 5 bolts ordered, 1 of the 3 in stock allocated to the order
            Assert.Equal((4m, 2m), (Value(xml["ProductsNeededForOrders"], "ProductDescription", bolt.Description, "QtyOutstanding"), Value(xml["ProductsNeededForOrders"], "ProductDescription", bolt.Description, "QtyFree")));
            // The bolt alone is listed; the nut, above its minimum and with stock for its order,
            // is not.
            Assert.Equal(new[] { bolt.Description }, XElement.Parse(xml["ProductsNeededBySupplier"]).Descendants("ProductDescription").Select(d => d.Value));
            // Cost value of the category's stock: 3 bolts × 10 + 2 nuts × 4 = 38.
            Assert.Equal(38m, Value(xml["TotalValueOfStock"], "ProductCategory", "Fixings " + Run, "CostValue"));
            // Cost 10 at a 50% margin on the selling price is 10 / 0.5 = 20, plus 20% tax.
            Assert.Equal(24m, Value(xml["RetailPriceList"], "ProductDescription", bolt.Description, "IncTaxPrice"));
            // Cost 10 at a 25% trade margin is 10 / 0.75 = 13.33, plus 20% tax.
            Assert.Equal(16m, Value(xml["TradePriceList"], "ProductDescription", bolt.Description, "IncTaxPrice"));
            // Both of the supplier's products are listed for counting.
            Assert.Equal(2, Rows(xml["StockTake"], "SupplierName", supplier.Name).Length);
            // a supplier that doesn't exist: no products
            Assert.Empty(XElement.Parse(Reports.ProductsNeededBySupplier.XML(-1)).Descendants("Row"));
        }

        /// <summary>
        /// A repeat order's copy (the task scheduler's repeat-order task, the order list's copy) takes the customer's payment
        /// terms, or the default ones when the customer has none: the first data holds them.
        /// </summary>
        [Fact]
        public void CopiedOrderOfACustomerWithoutPaymentTermsTakesTheDefaultTerms()
        {
            var ctx = Ctx();
            // The customer is made with no PaymentTermsId, so the copy has no customer terms to
            // take.
            int customer = X.Customers.Add(new Db.Customer { FirstName = "Ann", Surname = "Copy " + Run, Active = true });
            var order = Add(ctx, "Orders", new Db.Order { CustomerId = customer, StatusId = 11, OrderTypeId = 1, DatePlaced = DateTime.Now, Comments = "Monthly " + Run });
            foreach (int qty in new[] { 2, 3 })
            {
                var product = Add(ctx, "Products", new Db.Product { Description = "Service " + qty + " " + Run, CostPrice = 5m, RetailMargin = 50, TaxId = 1, Discontinued = false, ItemTypeId = 2 });
                Add(ctx, "OrderDetails", new Db.OrderDetail { OrderNo = order.OrderNo, Sku = product.SKU, Qty = qty, UnitPrice = 10m, TaxRate = 20, TaxId = 1, StatusId = 1 });
            }

            // Copy returns the new order's number, which the reads below use.
            int copy = X.Orders.Copy(order.OrderNo, -1);

            // The customer carries over, and the terms fall back to id 1, the default terms of the
            // first data.
            Assert.Equal((customer, 1), (X.Orders.Order(copy).CustomerId.Value, X.Orders.Order(copy).PaymentTermsId.Value));
            // Quantities are read back as floats and sorted, so the check does not rest on the
            // order the lines were copied in; each of the original's lines, 2 and 3, appears once.
            Assert.Equal(new[] { 2f, 3f }, Ctx().OrderDetails.Where(d => d.OrderNo == copy).ToList().Select(d => d.Qty.Value).OrderBy(q => q));
        }
    }
}
