/*
 * Runs the server's jobs end to end: each test makes its rows through the client's data calls,
 * which travel over the connector that the ServerClientTests base points at the in-process server.
 * It then reads them back through the same calls or a fresh entity context, and checks totals,
 * stock, payments, lists and settings. The private helpers make the products, customers, orders
 * and payments that several tests share, and the tests put the run token into the names so that
 * searches find only this run's rows. Background work such as queued email, scheduled tasks and
 * e-commerce queues is checked by polling with Eventually, against a local SMTP listener or a fake
 * HTTP endpoint. Some of the server settings a test switches on are switched off again before that
 * test ends.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.Data.Orders;
using IXTETOR.Data.Purchases;
using Pelviria.Tests.PaymentSense;
using Xunit;
using Db = IXTETOR.db;
using X = IXTETOR;

// The server host of the "Server" collection runs in the test process, and other tests set process-wide settings that
// its calls read (http_proxy, PATH): one test thread at a time.
[assembly: CollectionBehavior(MaxParallelThreads = 1)]

namespace Pelviria.Tests
{
    /// <summary>
    /// The server's jobs run as the client runs them: through 022's own calls, over its connector, to the server the
    /// ServerHost fixture starts, on data each test makes (names carry a token of the run, so runs don't meet).
    /// </summary>
    [Collection("Server")]
    public class ServerJobsTests : ServerClientTests
    {
        /// <summary>
        /// Kept for the fixture's GUID and port, which the discovery and sign-in checks in
        /// SystemJobs need.
        /// </summary>
        private readonly ServerHost Server;

        /// <summary>
        /// The base constructor has already pointed the static connector at the server as the
        /// administrator, so every X call below runs as that account.
        /// </summary>
        public ServerJobsTests(ServerHost server) : base(server)
        {
            Server = server;
        }

        /// <summary>
        /// The stock code and the EAN code are both built from the description, so a test can look
        /// a product up by either one, as Products does with the EAN. The expected totals in these
        /// tests treat tax id 1 as a 20% rate.
        /// </summary>
        private int NewProduct(string description, decimal cost, int stock, int? categoryId = null, int? subcategoryId = null) =>
            X.Products.Add(new Db.Product
            {
                Description = description, CostPrice = cost, StockLevel = stock, RetailMargin = 50, TradeMargin = 25, TaxId = 1, Discontinued = false,
                Allocatable = true, CategoryId = categoryId, SubcategoryId = subcategoryId, OurStockCode = description + "-OSC", EANCode = description + "-EAN",
                DateAddedToPelviria = DateTime.Now
            });

        /// <summary>
        /// Only the surname and the credit limit vary between calls; the debt and balance checks in
        /// Customers depend on the limit.
        /// </summary>
        private int NewCustomer(string surname, decimal creditLimit) =>
            X.Customers.Add(new Db.Customer { FirstName = "Ann", Surname = surname, Company = "Co " + Run, Active = true, CreditLimit = creditLimit, DefaultPaymentTerms = 1 });

        /// <summary>An order of the customer with the lines the order line editor writes (quantity, price, tax rate 1).</summary>
        private int NewOrder(int customerId, params (int sku, int qty, decimal price)[] lines)
        {
            // The order is read on a fresh context and then updated through that same context,
            // because Update saves the entity on the context it came from.
            int orderNo = X.Orders.Add(1);
            var ctx = Ctx();
            var order = X.Orders.Order(orderNo, ctx);
            order.CustomerId = customerId;
            X.Orders.Update(order, ctx);
            var write = new OrderDetailsWriteDto { OrderNo = orderNo };
            // Each new line gets its own negative id (−1, −2, ...), the same kind of temporary id
            // the purchase save hands back as OriginalId; two lines with the same id would
            // collide.
            int id = 0;
            foreach (var l in lines)
                write.OrderDetails.Add(new OrderDetailsWrite { Id = --id, Sku = l.sku, Qty = l.qty, PriceEach = l.price, TaxRateId = 1, SelectedOrderDetailStatusId = 1 });
            // All the lines go to the server in a single UpdateOrderDetails call.
            new X.DAL.OrdersDynamic(new X.classes.Compression.StringCompressor()).UpdateOrderDetails(write);
            return orderNo;
        }

        /// <summary>
        /// The order number serves as our reference and "T" plus that number as the transaction
        /// ref; money in and money out are passed as separate amounts.
        /// </summary>
        private static int Pay(int orderNo, decimal moneyIn, decimal moneyOut, int paymentType = 1, bool reconciled = false, bool reconciling = false, int? reconciliationId = null) =>
            new X.DAL.PaymentsDynamic().AddPayment(1, "T" + orderNo, 1, 1, reconciled, paymentType, orderNo, "paid", moneyIn, moneyOut, reconciling, reconciliationId, DateTime.Now);

        [Fact]
        public void Customers()
        {
            int first = NewCustomer("Smith " + Run, 500m);
            int second = NewCustomer("Jones " + Run, 0m);
            // A separate context is used so this customer's save stays apart from the edits made
            // later on ctx.
            var unnumbered = Ctx();
            unnumbered.AddToCustomers(new Db.Customer { Surname = "Unnumbered", Active = true }); // a search matches no customer by a number it lacks
            unnumbered.SaveChanges();
            Assert.Equal(2, X.Customers.VirtualListViewItemsCount(Run, "", ""));
            // Both sides are sorted, because this checks which customers the page returns and not
            // their order.
            Assert.Equal(new[] { first, second }.OrderBy(i => i), X.Customers.VirtualListViewData(0, 10, Run, "", "", 0, 0).Select(c => c.CustomerId).OrderBy(i => i));
            // The customers list's payment terms column shows the customer's terms.
            Assert.Equal("30 Days", X.Customers.VirtualListViewData(0, 10, Run, "", "", 0, 0).First().PaymentTerms);
            Assert.Equal(0, X.Customers.VirtualListViewItemsCount("nobody " + Run, "", ""));

            // The customer is read and updated through one context, as in NewOrder.
            var ctx = Ctx();
            var customer = X.Customers.Customer(first, ctx);
            customer.Surname = "Smyth " + Run;
            customer.OnStop = true;
            customer.DiscountPercentage = 5m;
            X.Customers.Update(customer, ctx);
            // The debt, balance and loyalty calls take the customer number, not the row id.
            int customerNo = X.Customers.CustomerNo(first);
            Assert.Equal("Smyth " + Run, X.Customers.Customer(first).Surname);
            var row = X.Customers.VirtualListViewData(0, 10, Run, "", "", 0, 0).Single(c => c.CustomerId == first);
            // OnStop and DiscountPercentage are nullable on the list row, so they are folded to a
            // bool and to 0 before the tuple comparison.
            Assert.Equal((true, 5m, "30 Days"), (row.OnStop == true, row.DiscountPercentage ?? 0m, row.PaymentTerms));
            new X.DAL.CustomersDynamic().SetCustomerRelationshipToActiveByCustomerId(second); // as an order made active does
            Assert.Equal(X.Config.Customers.ActiveRelationship, X.Customers.Customer(second).CustomerRelationshipId);

            int sku = NewProduct("Debt " + Run, 10m, 10);
            int orderNo = NewOrder(first, (sku, 2, 50m));
            var order = X.Orders.Order(orderNo, ctx);
            order.Invoiced = true;
            // The invoice is dated 90 days back, so the debt on this order is also expected to
            // count as overdue.
            order.DateInvoiced = DateTime.Now.AddDays(-90);
            X.Orders.Update(order, ctx);
            Pay(orderNo, 20m, 0m);
            Pay(orderNo, 0m, 35m, 2);
            // The order is 2 × 50 = 100 net and 120 with VAT; the expected debt of 100 is what
            // remains after 20 paid in and 35 paid out on the second payment type.
            Assert.Equal(100m, X.Customers.Debt(customerNo));
            Assert.Equal(100m, X.Customers.OverdueDebt(customerNo));
            // The expected 400 is the first customer's 500 credit limit less that debt of 100.
            Assert.Equal(400m, X.Customers.CustomerBalance(customerNo));
            // The second customer has no orders, so its expected debt is 0.
            Assert.Equal(0m, X.Customers.Debt(X.Customers.CustomerNo(second)));

            // The expiry setting is given a value before any points are added and then read back.
            X.Config.DiscountLoyaltyPointsExpiryDays = 365;
            X.Discount.LoyaltyPoints.Add(customerNo, 10m);
            X.Discount.LoyaltyPoints.DeductPoints(customerNo, 4m);
            // 10 points added less 4 deducted leaves 6.
            Assert.Equal(6m, X.Discount.LoyaltyPoints.AvailableLoyaltyPoints(customerNo));
            // A customer number that doesn't exist is expected to give 0 rather than an error.
            Assert.Equal(0m, X.Discount.LoyaltyPoints.AvailableLoyaltyPoints(-12345));
        }

        [Fact]
        public void OrdersAndJobs()
        {
            var orders = new X.DAL.OrdersDynamic(new X.classes.Compression.StringCompressor());
            int customer = NewCustomer("Order " + Run, 0m);
            int widget = NewProduct("OWidget " + Run, 10m, 10), gadget = NewProduct("OGadget " + Run, 5m, 10);
            // Two lines: 2 × 50 + 1 × 20 = 120 net.
            int orderNo = NewOrder(customer, (widget, 2, 50m), (gadget, 1, 20m));
            var ctx = Ctx();
            var order = X.Orders.Order(orderNo, ctx);
            order.Comments = "Job " + Run;
            order.DiscountPercentageGross = 10m;
            X.Orders.Update(order, ctx);

            // 120 net, 24 tax, 144 gross; 10% off the gross leaves 129.60 with the tax cut in proportion.
            Assert.Equal(144m, X.Orders.Total(orderNo));
            // 10% of 144 is 14.40, and 144 − 14.40 = 129.60.
            Assert.Equal(129.60m, X.Orders.GrossTotalLessDiscounts(orderNo));
            Assert.Equal(14.40m, X.Orders.Discount(orderNo));
            // The tax summed over all rates is 24 × 0.9 = 21.60.
            Assert.Equal(21.60m, X.Orders.TaxAmounts(orderNo).Sum(t => t.TaxAmount));

            // The widget line: 2 picked, then 1 delivered and 1 returned into stock.
            var lines = orders.GetOrderDetailsDtoByOrderNo(orderNo);
            // The line is found by its SKU, because the server assigned the line ids when the
            // order was saved.
            var widgetLine = lines.Single(l => l.Sku == widget);
            var write = new OrderDetailsWriteDto { OrderNo = orderNo };
            // The line is written again under its saved id with the same quantity and price.
            // QtyDelta tells the server how much each state quantity changed in this save, and
            // ReturnedItemsGoBackIntoStock controls whether the returned unit is added back to
            // stock.
            var line = new OrderDetailsWrite { Id = widgetLine.Id, Sku = widget, Qty = 2, PriceEach = 50m, TaxRateId = 1, SelectedOrderDetailStatusId = 11, ReturnedItemsGoBackIntoStock = true };
            line.StateQtys.Add(new OrderDetailsStateQtysWrite { TypeId = 7, Qty = 1, QtyDelta = 1 });
            line.StateQtys.Add(new OrderDetailsStateQtysWrite { TypeId = 9, Qty = 1, QtyDelta = 1 });
            write.OrderDetails.Add(line);
            orders.UpdateOrderDetails(write);
            var states = orders.GetOrderDetailsDtoByOrderNo(orderNo).Single(l => l.Sku == widget).StateQtyCollection;
            Assert.Equal(1, states.Single(st => st.Id == 7).Qty);
            Assert.Equal(1, states.Single(st => st.Id == 9).Qty);
            // Stock started at 10, and the one returned unit brings it to 11.
            Assert.Equal(11, X.Products.StockLevel(widget));

            int temporary = orders.GetNextTemporaryOrderDetailsId();
            // Every call hands out a new negative id below the previous one, so two new lines
            // never share a temporary id.
            Assert.True(temporary < 0 && orders.GetNextTemporaryOrderDetailsId() < temporary);

            // This pays exactly the discounted gross, so nothing is left owing once the order is
            // invoiced.
            Pay(orderNo, 129.60m, 0m);
            order = X.Orders.Order(orderNo, ctx);
            order.Invoiced = true;
            order.DateInvoiced = DateTime.Now;
            X.Orders.Update(order, ctx);
            Assert.Equal(0m, X.Customers.Debt(X.Customers.CustomerNo(customer)));

            Assert.Equal(1, X.Orders.VirtualListViewItemsCount("Job " + Run, null, true, null, null));
            Assert.Equal(orderNo, X.Orders.VirtualListViewData(0, 10, "Job " + Run, null, null, null, null, 0, 0, 1).Single().OrderNo);
            // The same search with the third argument flipped is expected to find nothing.
            Assert.Equal(0, X.Orders.VirtualListViewItemsCount("Job " + Run, null, false, null, null));

            // The order form's loyalty discount is saved as the order's lines (here one tax rate: one line ex tax), each
            // time replacing the earlier ones; the line editor and the order's total read them back.
            int loyal = NewOrder(customer, (gadget, 1, 20m));
            X.Discount.LoyaltyPoints.ApplyLoyaltyDiscountToOrder(loyal, 12m, true);
            // The second call replaces the discount from the first, so only the 6 remains.
            X.Discount.LoyaltyPoints.ApplyLoyaltyDiscountToOrder(loyal, 6m, true);
            // The discount is stored excluding VAT on the line the test finds by SKU −100: 6 ÷ 1.2
            // = 5.
            Assert.Equal(-5m, orders.GetOrderDetailsDtoByOrderNo(loyal).Single(l => l.Sku == -100).PriceEach);
            // The gadget line costs 20 × 1.2 = 24, and 24 − 6 = 18.
            Assert.Equal(18m, X.Orders.GrossTotalLessDiscounts(loyal));
        }

        [Fact]
        public void PointOfSale()
        {
            // The till is looked up by this name in TillTakings, so the run token keeps it apart
            // from the tills of other runs.
            string till = "Till " + Run;
            var ctx = Ctx();
            var drawer = new Db.PaymentAccount { Description = "Drawer " + Run, Active = true, OpeningBalance = 0m };
            var bank = new Db.PaymentAccount { Description = "Bank " + Run, Active = true, OpeningBalance = 0m };
            ctx.AddToPaymentAccounts(drawer);
            ctx.AddToPaymentAccounts(bank);
            ctx.SaveChanges();
            // The last cash-up is set an hour back, so every payment this test makes falls after
            // it and counts as takings.
            int computerId = X.Computers.Add(new Db.Computer { ComputerName = till, IsTill = true, Active = true, TillDestinationAccountId = drawer.PaymentAccountId, TillLastCashedUpDate = DateTime.Now.AddHours(-1) });
            // This routes payment method 1 to the bank account; the takings check further down
            // still expects only the drawer's payments.
            ctx.AddToTillPaymentAccountRoutings(new Db.TillPaymentAccountRouting { TillComputerId = computerId, PaymentMethodTypeId = 1, DestPaymentAccountId = bank.PaymentAccountId });
            ctx.SaveChanges();

            // A sale as MainPOSForm makes it: the server's new shop sale, saved, then its lines.
            int sku = NewProduct("Pos " + Run, 10m, 4);
            var pos = new X.DAL.OrdersDynamic(new X.classes.Compression.StringCompressor());
            var sale = pos.CreateNewPosOrder();
            sale.RaisedBy = 1;
            // The sale is saved first so it has an order number before any lines are added to it.
            int orderNo = pos.Add(sale);
            X.Orders.OrderDetails.Add(sku, orderNo, true, false);
            X.Orders.OrderDetails.Add(sku, orderNo, true, false);
            var lines = X.Orders.OrderDetails.List(orderNo);
            // The quantities are summed over the lines, so the check holds whether the two adds
            // merge into one line or make two.
            Assert.Equal(2, lines.Sum(l => l.Qty ?? 0));
            // Each unit costs 10; at the 50% retail margin that is 20 excluding VAT and 24
            // including it, so two units make 48.
            Assert.Equal(48m, X.Orders.OrderDetails.ListSummary(orderNo).Sum(l => l.IncVatPrice));
            decimal due = X.Orders.GrossTotalLessDiscounts(orderNo);
            Assert.Equal(48m, due);
            var payments = new X.DAL.PaymentsDynamic();
            // The whole amount due is paid into the drawer, which is the till's destination
            // account.
            payments.AddPayment(drawer.PaymentAccountId, "", 1, 1, false, 1, orderNo, "POS", due, 0m, false, null, DateTime.Now);

            // The takings are the till account's payments: not the routed account's, nor the float moved in.
            payments.AddPayment(bank.PaymentAccountId, "", 1, 1, false, 1, 0, "elsewhere", 40m, 0m, false, null, DateTime.Now);
            // The 25 float moves from the bank into the drawer and must not show up as takings.
            X.Payments.Transfers.Transfer(25m, bank.PaymentAccountId, drawer.PaymentAccountId, "Float " + Run, "", DateTime.Now, 1, 1);
            Assert.Equal(48m, X.Payments.Accounts.TillTakings(till).Single(t => t.PaymentMethodTypeId == 1).Takings);
            // The cash-up time is moved one second past now, so every payment made so far falls
            // before it.
            X.Payments.Accounts.UpdateLastCashedUpDate(till, DateTime.Now.AddSeconds(1));
            Assert.Empty(X.Payments.Accounts.TillTakings(till));
            // A till name that doesn't exist is expected to give null rather than an empty list.
            Assert.Null(X.Payments.Accounts.TillTakings("no till " + Run));
        }

        [Fact]
        public void Purchases()
        {
            var purchases = new X.DAL.PurchasesDynamic(new X.classes.Compression.StringCompressor());
            var orders = new X.DAL.OrdersDynamic(new X.classes.Compression.StringCompressor());
            var ctx = Ctx();
            var supplier = new Db.Supplier { Name = "Supplier " + Run };
            ctx.AddToSuppliers(supplier);
            // The supplier is saved first so its id can be set on the purchase and on a product.
            ctx.SaveChanges();
            // The bolt starts with no stock and the nut with 1, so the received quantities can be
            // read straight off the new stock levels.
            int forOrder = NewProduct("PBolt " + Run, 10m, 0), forStock = NewProduct("PNut " + Run, 4m, 1);
            int orderNo = NewOrder(NewCustomer("Purchase " + Run, 0m), (forOrder, 3, 30m));
            int orderLine = orders.GetOrderDetailsDtoByOrderNo(orderNo).Single().Id;
            int purchaseNo = X.Purchases.Add(new Db.Purchase { DateCreated = DateTime.Now, PurchaseStatusId = 2, SupplierId = supplier.SupplierId, UserId = 1, Comments = "Buy " + Run });

            // This detail is linked to the order line: 3 are wanted and 2 received in this save.
            // The deltas equal the totals because nothing had been received before.
            var write = new PurchaseDetailsWriteDto { PurchaseNo = purchaseNo, StatusId = 2 };
            write.PurchaseDetails.Add(new PurchaseDetailsWrite
            {
                Id = -1, Description = "Bolts", OurSku = forOrder.ToString(), Qty = 3, ReceivedQty = 2, ReceivedQtyDelta = 2, TaxRateId = 1, TaxRate = 20, PriceEach = 10m,
                Comments = "for the job", SortOrder = 10,
                PurchaseDetailDetails = new List<PurchaseDetailDetailsWrite> { new PurchaseDetailDetailsWrite { OrderDetailsId = orderLine, QtyToOrder = 3, QtyReceived = 2, QtyReceivedDelta = 2 } }
            });
            // This detail is bought for stock: all 5 are received and it has no link to an order
            // line.
            write.PurchaseDetails.Add(new PurchaseDetailsWrite { Id = -2, Description = "Nuts", OurSku = forStock.ToString(), Qty = 5, ReceivedQty = 5, ReceivedQtyDelta = 5, TaxRateId = 1, TaxRate = 20, PriceEach = 4m, SortOrder = 20 });
            var saved = purchases.UpdatePurchaseDetails(write);
            // The save hands back each new row's temporary id as OriginalId, in the order the rows
            // were written.
            Assert.Equal(new[] { -1, -2 }, saved.Select(x => x.OriginalId));

            var read = purchases.GetPurchaseDetailsDto(purchaseNo);
            Assert.Equal(new[] { "Bolts", "Nuts" }, read.Select(l => l.Description));
            Assert.Equal("for the job", read[0].Comments);
            Assert.Equal(new[] { 2, 5 }, read.Select(l => l.ReceivedQty));
            var link = read[0].OrderDetails.Single();
            Assert.Equal((orderNo, 3, 2), (link.OrderNo, link.QtyRequired, link.QtyReceived));
            Assert.Empty(read[1].OrderDetails);
            // 0 + 2 received bolts makes 2, and 1 + 5 nuts makes 6.
            Assert.Equal(2, X.Products.StockLevel(forOrder));
            Assert.Equal(6, X.Products.StockLevel(forStock));
            // The two bolts received are allocated to the order line they were bought for.
            Assert.Equal(2, new X.DAL.ProductsDynamic().AllocatedStockLevel(forOrder, orderLine));
            Assert.Equal(2, orders.GetOrderDetailsDtoByOrderNo(orderNo).Single().StateQtyCollection.Single(st => st.Id == 4).Qty);
            // Tax is taken on the quantity ordered: (3 × 10 + 5 × 4) × 20% = 10, where the
            // quantities received would give only 8.
            Assert.Equal(10m, X.Purchases.Tax(purchaseNo));
            Assert.Equal(1, X.Purchases.VirtualListViewItemsCount("Buy " + Run, null, null, null, null));

            // This save only removes the link to the order line and moves the status on; it leaves
            // the purchase lines alone.
            var unlink = new PurchaseDetailsWriteDto { PurchaseNo = purchaseNo, StatusId = 3 };
            unlink.DeletedPurchaseDetailDetails.Add(new PurchaseDetailDetailsWrite { OrderDetailsId = orderLine });
            purchases.UpdatePurchaseDetails(unlink);
            Assert.Empty(purchases.GetPurchaseDetailsDto(purchaseNo)[0].OrderDetails);
            Assert.Equal(3, X.Purchases.Purchase(purchaseNo, Ctx()).PurchaseStatusId);
            // The purchase form's edit path: the purchase is taken from the context its save updates it in.
            var edit = Ctx();
            // As with the customer and the order, the purchase is read and updated through one
            // context.
            var purchase = X.Purchases.Purchase(purchaseNo, edit);
            purchase.Comments = "Bought " + Run;
            X.Purchases.Update(purchase, edit);
            Assert.Equal("Bought " + Run, X.Purchases.Purchase(purchaseNo, Ctx()).Comments);
            // A purchase number that doesn't exist is expected to give an empty list rather than
            // an error.
            Assert.Empty(purchases.GetPurchaseDetailsDto(-1));

            // Auto-purchase puts what an order line needs on a purchase in progress, linked to the line, and takes both off again.
            int autoSku = NewProduct("PAuto " + Run, 3m, 0);
            var auto = X.Products.Product(autoSku, ctx);
            // The product is given the test's supplier before anything is auto-purchased for it.
            auto.SupplierId = supplier.SupplierId;
            X.Products.Update(auto, ctx);
            int autoOrder = NewOrder(NewCustomer("Auto " + Run, 0m), (autoSku, 2, 9m));
            int autoLine = orders.GetOrderDetailsDtoByOrderNo(autoOrder).Single().Id;
            // The number of links is counted before the call, so the last assert can check that
            // the removal puts it back.
            int links = Ctx().PurchaseDetailDetails.Count();
            purchases.AddOrderLineItemToPurchases(autoSku, autoLine, 2);
            var autoDetail = Ctx().PurchaseDetails.Where(d => d.OurSku == autoSku.ToString()).Single();
            // The auto-purchase picks the purchase itself, so the detail is first found by its SKU
            // and its link is then read through that purchase.
            var autoLink = purchases.GetPurchaseDetailsDto(autoDetail.PurchaseId.Value).Single(l => l.Id == autoDetail.PurchaseDetailsId).OrderDetails.Single();
            Assert.Equal((autoOrder, 2, 0), (autoLink.OrderNo, autoLink.QtyRequired, autoLink.QtyReceived));
            // A quantity of 0 is expected to remove both the purchase line and its link.
            purchases.AddOrderLineItemToPurchases(autoSku, autoLine, 0);
            Assert.Empty(Ctx().PurchaseDetails.Where(d => d.OurSku == autoSku.ToString()).ToList());
            Assert.Equal(links, Ctx().PurchaseDetailDetails.Count());
        }

        [Fact]
        public void Finance()
        {
            var ctx = Ctx();
            // The opening balance of 100 is the starting point for the balance sums below.
            var account = new Db.PaymentAccount { Description = "Acc " + Run, Active = true, OpeningBalance = 100m };
            ctx.AddToPaymentAccounts(account);
            ctx.SaveChanges();
            int sku = NewProduct("Fin " + Run, 10m, 10);
            int orderNo = NewOrder(NewCustomer("Finance " + Run, 0m), (sku, 2, 50m));
            var order = X.Orders.Order(orderNo, ctx);
            order.Invoiced = true;
            // The invoice date falls inside the VAT return's month, so the order's 20 of VAT is
            // expected in that return.
            order.DateInvoiced = new DateTime(2001, 1, 15);
            X.Orders.Update(order, ctx);

            // Cash book and reconciliation: one payment being reconciled, one of a completed reconciliation.
            var payments = new X.DAL.PaymentsDynamic();
            // The payment is marked reconciled, is still being reconciled, and carries its
            // reconciliation id, which is what the list filters by.
            int reconciling = payments.AddPayment(account.PaymentAccountId, "R1", 1, 1, true, 1, orderNo, "part", 60m, 0m, true, 9001, DateTime.Now);
            int done = payments.AddPayment(account.PaymentAccountId, "R0", 1, 1, true, 3, 0, "fee", 0m, 25m, false, 9000, DateTime.Now);
            // This lists the payments where both the reconciled and the reconciling filters are
            // true, and only the 60 payment is expected.
            var open = payments.List("", account.Description, "", true, true, null, "", "", DateTime.Today.AddDays(-1), DateTime.Today.AddDays(1));
            Assert.Equal(reconciling, open.Single().PaymentId);
            // The payment's share of the order's tax is 20 × 60 ÷ 120 = 10.
            Assert.Equal(10m, open.Single().Tax);
            Assert.Equal(9001, open.Single().ReconciliationId);
            Assert.Equal(done, payments.List("", account.Description, "", null, null, 9000, "", "", DateTime.Today.AddDays(-1), DateTime.Today.AddDays(1)).Single().PaymentId);
            // An account name that matches nothing is expected to give an empty list.
            Assert.Empty(payments.List("", "no account " + Run, "", null, null, null, "", "", DateTime.Today.AddDays(-1), DateTime.Today.AddDays(1)));

            // 100 + 60 in − 25 out = 135.
            Assert.Equal(135m, X.Payments.Accounts.Balance(account.PaymentAccountId));
            X.Payments.Transfers.Transfer(10m, account.PaymentAccountId, 2, "move " + Run, "TR", DateTime.Now, 1, 1);
            // 135 − 10 transferred out = 125.
            Assert.Equal(125m, X.Payments.Accounts.Balance(account.PaymentAccountId));
            Assert.Equal(125m, X.Payments.Accounts.Summary().Single(a => a.PaymentAccountId == account.PaymentAccountId).Balance);

            // Editing a transfer finds its two payments by its id, whatever other transfers say.
            int transferId = Ctx().PaymentTransfers.Where(t => t.Description == "move " + Run).Single().PaymentTransfersId;
            // The second transfer's description holds the first transfer's id as text, so the
            // search must not match on descriptions.
            X.Payments.Transfers.Transfer(5m, account.PaymentAccountId, 2, "after " + transferId, "TR", DateTime.Now, 1, 1);
            // Exactly two payments are expected: the outgoing and the incoming side of the first
            // transfer.
            Assert.Equal(2, X.Payments.List(transferId.ToString(), null, null, null, null, "TRANSFERS", "TRANSFERS", DateTime.Now.AddYears(-99), DateTime.Now.AddYears(99)).Count);

            // A VAT return of January 2001: the order's 20 of VAT, a purchase's 10 reclaimed.
            int purchaseNo = X.Purchases.Add(new Db.Purchase { DateCreated = new DateTime(2001, 1, 20), DateInvoiced = new DateTime(2001, 1, 20), PurchaseStatusId = 4, UserId = 1, Comments = "Vat " + Run });
            var write = new PurchaseDetailsWriteDto { PurchaseNo = purchaseNo };
            // 5 × 10 = 50 net at 20%, so 10 of VAT can be reclaimed.
            write.PurchaseDetails.Add(new PurchaseDetailsWrite { Id = -1, Description = "Stock", OurSku = sku.ToString(), Qty = 5, TaxRateId = 1, TaxRate = 20, PriceEach = 10m });
            new X.DAL.PurchasesDynamic(new X.classes.Compression.StringCompressor()).UpdatePurchaseDetails(write);
            // The cash book subtracts purchase VAT: a supplier payment carries its VAT positive.
            payments.AddPayment(account.PaymentAccountId, "P1", 1, 1, false, 2, purchaseNo, "supplier", 0m, 60m, false, null, DateTime.Now);
            // The supplier payment of 60 covers the 50 net plus the 10 VAT, and its tax is
            // expected to show as 10.
            Assert.Equal(10m, payments.List("", account.Description, "", null, null, null, "", "PURCHASES", DateTime.Today.AddDays(-1), DateTime.Today.AddDays(1)).Single().Tax);
            var vatReturn = new Db.VatReturn { Description = "Jan 2001 " + Run, StartDate = new DateTime(2001, 1, 1), EndDate = new DateTime(2001, 1, 31), IsComplete = false };
            ctx.AddToVatReturns(vatReturn);
            ctx.SaveChanges();
            var tax = new X.DAL.TaxDynamic(new X.classes.Compression.StringCompressor());
            tax.GenerateVatReturn(vatReturn.VatReturnId);
            var items = tax.GetVatReturnData(vatReturn.VatReturnId);
            // The two items are the order's sale and the purchase.
            Assert.Equal(2, items.Count);
            Assert.DoesNotContain(items, i => i.SubType == null || i.Comments == null); // the CSV export strips both
            tax.CompleteVatReturn(vatReturn.VatReturnId);
            var generated = Ctx().VatReturns.Where(r => r.VatReturnId == vatReturn.VatReturnId).Single();
            // 20 due on sales less 10 reclaimed gives a net 10 due, and completing the return
            // marks it complete.
            Assert.Equal((20m, 10m, 10m, true), (generated.VatDueSales, generated.VatReclaimedCurrentPeriod, generated.NetVatDue, generated.IsComplete == true));
            // A tax code that isn't there has no rate or id, where the zero rate has 0 and its id.
            Assert.Equal(new double?[] { 0.0, null }, new[] { X.Tax.RateBy("Z"), X.Tax.RateBy("?" + Run) });
            Assert.Equal(new int?[] { 2, null }, new[] { X.Tax.TaxIdBy("Z"), X.Tax.TaxIdBy("?" + Run) });

            // The VAT options save the VAT number on a database that has no row for it yet.
            foreach (var row in ctx.Config.Where(c => c.Mnemonic == "FINANCE_HMRC_VAT_REG_NO").ToList())
                ctx.DeleteObject(row);
            // With the row deleted, the setter below has to insert a new row rather than update
            // one.
            ctx.SaveChanges();
            new X.DAL.ConfigDynamic().VatRegNo = "GB" + Run;
            Assert.Equal("GB" + Run, new X.DAL.ConfigDynamic().VatRegNo);

            // The net is expected as text with two decimal places: 2 × 50 = "100.00".
            var sales = X.Export.Sales.List(null, new DateTime(2001, 1, 1), new DateTime(2001, 1, 31), X.Export.Sales.DateType.DateInvoiced, false);
            Assert.Equal("100.00", sales.Single(x => x.OrderNo == orderNo.ToString()).Net);
            Assert.Contains(X.Export.Purchases.List(null, new DateTime(2001, 1, 1), new DateTime(2001, 1, 31), X.Export.Purchases.DateType.DateInvoiced, false), x => x.PurchaseNo == purchaseNo.ToString());
            // Export all transactions: the order as a "Sale" of its order type, without payment rows (the client adds them).
            var all = X.Export.Sales.AllTransactions(DateTime.Today, DateTime.Today.AddDays(1)).Where(x => x.OurRef == orderNo.ToString()).ToList();
            // The date range here is today and tomorrow, not the invoice month, and the order is
            // still expected to appear once.
            Assert.Equal(("Sale", X.Orders.Order(orderNo).OrderTypeId.ToString()), (all.Single().Type, all.Single().TransactionTypeId));
        }

        [Fact]
        public void Paperwork()
        {
            int sku = NewProduct("Rep " + Run, 10m, 3);
            // An order of one line for the new customer gives the paperwork a single product and a
            // surname to merge.
            int orderNo = NewOrder(NewCustomer("Report " + Run, 0m), (sku, 1, 30m));
            // Order paperwork's data as PrintReport reads it for frmPelviriaReportForm: the paperwork, then its cache, whose
            // merge field (by its name in ReportMergeFields) gives the order's customer.
            int reportId = X.Paperwork.Add(new Db.Report { ReportDescription = "Paperwork " + Run, ReportTypeId = (int)X.Paperwork.ReportTypes.Order }).ReportId;
            // The report type passed in is the one read back from the saved report, as in the
            // PrintReport path described above.
            var paperwork = X.Paperwork.GetPaperworkCache(orderNo, (X.Paperwork.ReportTypes)X.Paperwork.Report(reportId).ReportTypeId, reportId, null).OrderCache;
            Assert.Equal(sku, paperwork.ProductsTable.List.Single().SKU);
            Assert.Equal("Report " + Run, paperwork.MergeFieldValue("Order.Customer.Surname", orderNo));
        }

        [Fact]
        public void CustomerGroupUpdateKeepsEachRecordsOwnId()
        {
            int first = NewCustomer("Group " + Run, 0m);
            int customerNo = X.Customers.CustomerNo(first);
            // The second record is given the first record's customer number, which puts the two in
            // one group.
            int second = X.Customers.Add(new Db.Customer { CustomerNo = customerNo, FirstName = "Bob", Surname = "Group " + Run, Active = true }, null, false);
            var master = X.Customers.Customer(first);
            master.Surname = "Regrouped " + Run;

            // The surname is changed only on the master copy, and UpdateGroup is expected to copy
            // it to every record in the group.
            X.Customers.UpdateGroup(master);

            var rows = X.Customers.List(customerNo).OrderBy(c => c.CustomerId).ToList();
            // Each record keeps its own CustomerId while both take the new surname.
            Assert.Equal(new[] { (first, "Regrouped " + Run), (second, "Regrouped " + Run) }, rows.Select(c => (c.CustomerId, c.Surname)));
        }

        [Fact]
        public void InactiveUserIsRefusedAtSignIn()
        {
            int user = X.Users.Add(new Db.User { UserName = "i" + Run, Password = X.Users.MakeHash("pw"), Active = true });
            // The user is deactivated after being added, so the right password alone must not be
            // enough to sign in.
            X.Users.SetActiveStatus(user, false);
            // Authenticate answers 0 for a refused sign-in and the user's id for an accepted one.
            Assert.Equal(0, X.Users.Authenticate("i" + Run, X.Users.MakeHash("pw")));
        }

        [Fact]
        public void CashbookRowAddedTakesItsNewPaymentId()
        {
            // The cashbook's payments table as frmCashbook saves it: a new row is inserted and gets the payment's id.
            var payments = new System.Data.DataTable();
            foreach (var (name, type) in new[] { ("PaymentId", typeof(int)), ("PaymentDate", typeof(DateTime)), ("PaymentAccountId", typeof(int)), ("TransactionRef", typeof(string)),
                                                  ("PaymentMethodId", typeof(int)), ("UserId", typeof(int)), ("Reconciled", typeof(bool)), ("VatReturnId", typeof(int)),
                                                  ("PaymentTypeId", typeof(int)), ("OurRef", typeof(int)), ("Comments", typeof(string)), ("MoneyIn", typeof(decimal)), ("MoneyOut", typeof(decimal)) })
                payments.Columns.Add(name, type);
            // PaymentId is DBNull, which marks the row as new, so Update inserts it and is
            // expected to write the new id back into the row.
            payments.Rows.Add(DBNull.Value, DateTime.Now, 1, "C" + Run, 1, 1, false, DBNull.Value, 1, DBNull.Value, "cashbook " + Run, 12.5m, 0m);

            X.Payments.Update(payments);

            int paymentId = (int)payments.Rows[0]["PaymentId"];
            Assert.Equal("cashbook " + Run, Ctx().Payments.Where(p => p.PaymentId == paymentId).Single().Comments);
        }

        [Fact]
        public void SystemJobs()
        {
            int user = X.Users.Add(new Db.User { UserName = "u" + Run, Password = X.Users.MakeHash("pw"), Active = true });
            // Authenticate compares hashes, so the test hashes the password the same way Add
            // stored it.
            Assert.Equal(user, X.Users.Authenticate("u" + Run, X.Users.MakeHash("pw")));
            Assert.Equal(0, X.Users.Authenticate("u" + Run, X.Users.MakeHash("wrong")));
            // A wrong password at sign-in is the error the login dialogue answers with "Invalid username / password".
            Assert.Throws<X.Exceptions.IXTETORDataNotFoundException>(() => X.Security.Authenticate(ServerHost.AdminUser, "wrong", Server.Connect(ServerHost.AdminUser, "wrong")));

            X.Users.Permissions.Grant(user, "ALLOW_POS_USER_DO_RETURN");
            // The uncached check reads the permission as it stands on the server right after each
            // grant or revoke.
            Assert.True(X.Users.Permissions.IsGrantedUnCached(user, "ALLOW_POS_USER_DO_RETURN"));
            X.Users.Permissions.Revoke(user, "ALLOW_POS_USER_DO_RETURN");
            Assert.False(X.Users.Permissions.IsGrantedUnCached(user, "ALLOW_POS_USER_DO_RETURN"));

            X.Users.Permissions.DefaultColumnPermissions(user, false);
            var ctx = Ctx();
            // Default column permissions are expected to give the user one row for every list view
            // column there is.
            Assert.Equal(ctx.ListViewColumns.Count(), ctx.ListViewUsersColumns.Where(c => c.UserId == user).Count());
            // The administrator's products, orders, purchases and customers lists: columns their forms fill by name, aligned by HorizontalAlignment's names.
            foreach (var (list, names) in new[] { (1, new[] { "ID", "Description", "StockLevel" }), (3, new[] { "OrderNo", "Net", "VAT", "Gross" }),
                                                  (4, new[] { "PurchaseId", "Net", "VAT", "Gross" }), (5, new[] { "CustomerNo", "Surname" }) })
            {
                var columns = X.Config.ListViews.ListColumns(1, list);
                // Assert.Subset requires each named column to be among the list's columns; the
                // list may have more.
                Assert.Subset(new HashSet<string>(columns.Select(c => c.Name)), new HashSet<string>(names));
                Assert.All(columns, c => Assert.Contains(c.TextAlignType, new[] { "Left", "Center", "Right" }));
            }

            X.History.SecurityEvent(user, "Signed in " + Run, X.History.HistoryEventType.htSecurity, null);
            // The history entry is expected to carry the user's name, looked up from the id passed
            // in.
            Assert.Contains(X.History.List(), h => h.Description == "Signed in " + Run && h.UserName == "u" + Run);

            Assert.False(string.IsNullOrEmpty(X.VersionControl.GetServerVersion()));
            // Discovery over the test's own context is expected to report the fixture's GUID.
            Assert.Equal(Server.Guid, X.Connections.DiscoverServerConnectionData(Ctx()).Result.GUID);
            Assert.Equal(Pelviria.Shared.Feedback.Sources.OnPremTrial, new X.DAL.ConfigDynamic().ServerLicenseStatus());

            // Cloud discovery: the server, authorised for cloud access, registers itself and its users' cloud addresses with
            // the discovery service, which lists it to a client signing in with such an address.
            string registry = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "discovery-" + Run + ".json");
            // The environment variable points the discovery service at a registry file in the temp
            // folder for this run.
            global::System.Environment.SetEnvironmentVariable("PELVIRIA_DISCOVERY_FILE", registry);
            try
            {
                X.Users.Add(new Db.User { UserName = "c" + Run, Password = X.Users.MakeHash("pw"), Active = true, PelviriaCloudEmailAddress = "cloud" + Run + "@example.com", AllowPelviriaCloudAccess = true });
                // Confirming the restore with cloud access switched on registers the server and
                // its users' cloud addresses.
                X.Connections.ConfirmServerRestore(true, true, Ctx());
                // The registration isn't visible straight away, so the lookup is retried by
                // Eventually.
                Assert.True(Eventually(() => global::Pelviria.CloudDiscoveryServerProxy.GetServers("cloud" + Run + "@example.com").Any(s => s.GUID == Server.Guid)));
                Assert.Empty(global::Pelviria.CloudDiscoveryServerProxy.GetServers("nobody" + Run + "@example.com"));
            }
            finally
            {
                // Cloud access is switched off again, the variable cleared and the file deleted,
                // even when an assert above has failed.
                X.Connections.ConfirmServerRestore(true, false, Ctx());
                global::System.Environment.SetEnvironmentVariable("PELVIRIA_DISCOVERY_FILE", null);
                System.IO.File.Delete(registry);
            }
        }

        /// <summary>A server whose trial has ended refuses the client's calls with the error the client logs out on; back in its trial it answers.</summary>
        [Fact]
        public void TrialEnd()
        {
            // The first-run date is saved so the finally block can put the server back into its
            // trial.
            string firstRun = global::RenvaTra.Configuration.DateFirstRun;
            try
            {
                // 31 days back, written in the invariant culture so the server can parse it
                // whatever the thread's culture.
                global::RenvaTra.Configuration.DateFirstRun = DateTime.Now.AddDays(-31).ToString(System.Globalization.CultureInfo.InvariantCulture);
                // The licence is checked again at once, so the next call sees the new first-run
                // date.
                global::RenvaTra.Configuration.DoILSLicenseCheck();
                Assert.Throws<X.Exceptions.IXTETORServerLicenceExpiredOrInvalidException>(() => X.VersionControl.GetServerVersion());
            }
            finally
            {
                global::RenvaTra.Configuration.DateFirstRun = firstRun;
                global::RenvaTra.Configuration.DoILSLicenseCheck();
            }
            // Checked after the finally block: the server must answer again once the original date
            // and licence check are back.
            Assert.False(string.IsNullOrEmpty(X.VersionControl.GetServerVersion()));
        }

        /// <summary>An SMTP server on 127.0.0.1 that takes every message and keeps what it was sent (and "STARTTLS" when asked for it, which it refuses).</summary>
        private sealed class SmtpListener : IDisposable
        {
            /// <summary>
            /// Port 0 lets the system choose a free port, which Port reads back once the listener
            /// has started.
            /// </summary>
            private readonly System.Net.Sockets.TcpListener Listener = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
            public readonly System.Collections.Concurrent.ConcurrentQueue<string> Messages = new System.Collections.Concurrent.ConcurrentQueue<string>();
            public int Port => ((System.Net.IPEndPoint)Listener.LocalEndpoint).Port;

            public SmtpListener()
            {
                Listener.Start();
                // Clients are served one at a time on a background task for as long as the
                // listener lives.
                System.Threading.Tasks.Task.Run(() =>
                {
                    while (true)
                    {
                        System.Net.Sockets.TcpClient client;
                        // Dispose stops the listener, which makes AcceptTcpClient throw and ends
                        // the loop.
                        try { client = Listener.AcceptTcpClient(); } catch (Exception) { return; }
                        using (client)
                        using (var stream = client.GetStream())
                        using (var reader = new System.IO.StreamReader(stream))
                        using (var writer = new System.IO.StreamWriter(stream) { AutoFlush = true, NewLine = "\r\n" })
                        {
                            writer.WriteLine("220 localhost");
                            // A null data means the listener is reading commands; an empty string
                            // means it is collecting a message body.
                            string line, data = null;
                            while ((line = reader.ReadLine()) != null)
                            {
                                if (data != null)
                                {
                                    // A line holding only "." ends the body, which is queued and
                                    // acknowledged; the other lines are joined with "\n".
                                    if (line == ".") { Messages.Enqueue(data); data = null; writer.WriteLine("250 OK"); }
                                    else data += line + "\n";
                                }
                                else if (line.StartsWith("DATA", StringComparison.OrdinalIgnoreCase)) { data = ""; writer.WriteLine("354 go on"); }
                                else if (line.StartsWith("QUIT", StringComparison.OrdinalIgnoreCase)) { writer.WriteLine("221 bye"); break; }
                                else if (line.StartsWith("STARTTLS", StringComparison.OrdinalIgnoreCase)) { Messages.Enqueue("STARTTLS"); writer.WriteLine("454 TLS not available"); }
                                else writer.WriteLine("250 OK");
                            }
                        }
                    }
                });
            }

            /// <summary>
            /// Stopping the listener also ends the accept loop on the background task.
            /// </summary>
            public void Dispose() => Listener.Stop();
        }

        private static bool Eventually(Func<bool> done)
        {
            // Polls up to 600 times at 100 ms, about a minute; a condition that is already true
            // returns at once.
            for (int i = 0; i < 600 && !done(); i++) System.Threading.Thread.Sleep(100);
            // The condition is checked once more after the loop, so its last state decides the
            // result.
            return done();
        }

        [Fact]
        public void ServerWorkers()
        {
            // A queued email goes out through the SMTP server the settings name.
            using (var smtp = new SmtpListener())
            {
                X.Config.SetConfigValue("SMTP_SERVER_NAME", "127.0.0.1");
                // The port the system picked for the listener goes into the SMTP settings as text.
                X.Config.SetConfigValue("SMTP_PORT", smtp.Port.ToString());
                X.Config.SetConfigValue("EMAIL_SENDER_DATABOT", "databot@example.com");
                X.Email.Queue("Your job is ready " + Run, "Job " + Run, new List<string> { "ann@example.com" });
                Assert.True(Eventually(() => smtp.Messages.Any(m => m.Contains("Your job is ready " + Run))));
                // Once the email has been sent, its queue row is expected to be gone.
                Assert.True(Eventually(() => !Ctx().EmailQueues.ToList().Any(e => e.Subject == "Job " + Run)));

                // Over STARTTLS where the settings ask for it.
                X.Config.SetConfigValue("SMTP_STARTTLS", "True");
                X.Email.Queue("Secure " + Run, "Secure " + Run, new List<string> { "ann@example.com" });
                // The listener refuses STARTTLS, so seeing it recorded shows that the setting made
                // the sender ask for it.
                Assert.True(Eventually(() => smtp.Messages.Contains("STARTTLS")));
                // The setting is switched back off so later email goes out without STARTTLS.
                X.Config.SetConfigValue("SMTP_STARTTLS", "False");
            }

            // A repeat order task that is due runs: the order is copied.
            int repeated = NewOrder(NewCustomer("Repeat " + Run, 0m), (NewProduct("Rpt " + Run, 1m, 1), 1, 5m));
            var orderCtx = Ctx();
            var original = X.Orders.Order(repeated, orderCtx);
            original.Comments = "Monthly service " + Run;
            X.Orders.Update(original, orderCtx);
            // The task scheduler is switched on only for this check and switched off again after
            // it.
            X.Config.SetConfigValue("SYS_SRV_TASK_SCHEDULER_ENABLED", "True");
            // The task's start and next run are set a minute in the past, so it is already due
            // when the scheduler looks.
            X.Tasks.Add(new Db.PelviriaTask
            {
                TaskTypeId = (int)X.Tasks.TaskTypeLookup.RepeatOrders, TaskScheduleTypeId = (int)X.Tasks.TaskScheduleTypeLookup.Daily, Comment = "Repeat " + Run,
                OurRef = repeated, DateCreation = DateTime.Now, DateStart = DateTime.Now.AddMinutes(-1), DateNext = DateTime.Now.AddMinutes(-1), Expires = "Never", Interval = 1, Active = true
            }, null, null, null, null);
            // The copy is found by its comments, which the repeat adds to the front of the
            // original's, and exactly one copy is expected.
            Assert.True(Eventually(() => Ctx().Orders.Where(o => o.Comments == "(Repeat Order) - Monthly service " + Run).ToList().Count == 1));
            // After running, the task's next run is expected to move past now so it doesn't run
            // again straight away.
            Assert.True(Eventually(() => Ctx().PelviriaTasks.Where(t => t.Comment == "Repeat " + Run).Single().DateNext > DateTime.Now));
            X.Config.SetConfigValue("SYS_SRV_TASK_SCHEDULER_ENABLED", "False");

            // A changed product is queued for the channel and the queue item goes to the channel's endpoint with its key.
            var posted = new System.Collections.Concurrent.ConcurrentQueue<string>();
            // The fake endpoint records each body it is sent and answers 200.
            using (var endpoint = new FakeTerminalHost((request, body) => { posted.Enqueue(body); return (200, ""); }))
            {
                var ctx = Ctx();
                var queue = new Db.EcommerceQueue { Description = "Shop " + Run, EndpointUri = endpoint.BaseAddress + "api/Ebay", Enabled = true, RetryDelaySeconds = 1, PrivateKey = "key " + Run, HttpUsername = "shop", HttpPassword = "pw" };
                X.ECommerce.Queues.Add(queue, ctx);
                // The queue is subscribed to the Products entity only, so a change to a product is
                // what puts an item on it.
                X.ECommerce.Queues.SetEntityNames(queue, X.ECommerce.ECommerceEntityNames.List(ctx).Where(e => e.EntityName == "Products").ToList(), ctx);
                int sku = NewProduct("Listed " + Run, 5m, 3);
                var productCtx = Ctx();
                var product = X.Products.Product(sku, productCtx);
                product.StockLevel = 7;
                // Changing the stock level through Update is the change that queues the product.
                X.Products.Update(product, productCtx);

                // The item posted for this SKU is found by the JSON KeyValue in its body.
                Assert.True(Eventually(() => posted.Any(b => b.Contains("\"KeyValue\":\"" + sku + "\""))));
                var item = Newtonsoft.Json.Linq.JObject.Parse(posted.First(b => b.Contains("\"KeyValue\":\"" + sku + "\"")));
                // The item is expected to name its entity and to carry the queue's private key.
                Assert.Equal(("Products", "key " + Run), ((string)item["EntityName"], (string)item["PrivateKey"]));
                X.ECommerce.Queues.Delete(queue.Id);
            }
        }

        [Fact]
        public void Products()
        {
            // The category and the subcategory are both passed margins of 40 and 20.
            int category = X.Products.Categories.Add("Cat " + Run, 40, 20);
            int subcategory = X.Products.Categories.Subcategories.Add("Sub " + Run, category, 40, 20);
            int first = NewProduct("Widget " + Run, 10m, 5, category, subcategory);
            int second = NewProduct("Gadget " + Run, 4m, 0, category, subcategory);

            Assert.Equal(2, X.Products.VirtualListViewItemsCount(Run, category, subcategory, false, false));
            // The fifth argument narrows the same search down to one of the two products.
            Assert.Equal(1, X.Products.VirtualListViewItemsCount(Run, category, subcategory, false, true));
            var page = X.Products.VirtualListViewData(0, 10, Run, category, subcategory, false, false, 0, 0);
            // Sorted on both sides, since the page's own order is checked further down with a sort
            // column.
            Assert.Equal(new[] { first, second }.OrderBy(s => s), page.Select(p => p.SKU).OrderBy(s => s));
            // The EAN built by NewProduct finds the product's SKU.
            Assert.Equal(first, X.Products.GetSKUFromAnyOtherSKU("Widget " + Run + "-EAN"));
            // A code that matches nothing gives 0 rather than an error.
            Assert.Equal(0, X.Products.GetSKUFromAnyOtherSKU("no such code " + Run));
            Assert.Equal(0, X.Products.VirtualListViewItemsCount("nothing like " + Run, 0, 0, false, false));

            // The list sorts by the clicked column's property (frmStock's names: ID is the SKU, OurSKU our stock code), 1 ascending.
            var ctx = Ctx();
            var idColumn = new Db.ListViewColumn { ListViewId = 1, Name = "ID", Text = "ID", TextAlignId = 1, DataTypeId = 1 };
            var ourSkuColumn = new Db.ListViewColumn { ListViewId = 1, Name = "OurSKU", Text = "Our SKU", TextAlignId = 1, DataTypeId = 2 };
            ctx.AddObject("ListViewColumns", idColumn);
            ctx.AddObject("ListViewColumns", ourSkuColumn);
            // The columns are saved first, since the sort is given by the new column ids.
            ctx.SaveChanges();
            Func<int, IEnumerable<int>> sorted = column => X.Products.VirtualListViewData(0, 10, Run, category, subcategory, false, false, column, 1).Select(p => p.SKU);
            // Sorted by ID the first product comes first, having been added earlier.
            Assert.Equal(new[] { first, second }, sorted(idColumn.ListViewColumnId));
            // Sorted by our stock code, "Gadget …-OSC" comes before "Widget …-OSC".
            Assert.Equal(new[] { second, first }, sorted(ourSkuColumn.ListViewColumnId));

            // A product with a default assembly version shows as an assembly.
            var version = new X.DAL.ProductsDynamic().UpdateAssemblyProductsAllVersions(new List<X.Data.Products.AssemblyVersionDto>
                { new X.Data.Products.AssemblyVersionDto { AssemblyVersion = new Db.Assembly { SKU = second, VersionNumber = 1, Description = "Kit " + Run, IsEnabled = true } } }).Single();
            var kit = X.Products.Product(second, ctx);
            kit.AssemblyIdDefaultVersion = version.AssemblyVersion.Id;
            X.Products.Update(kit, ctx);
            // The list row is expected to carry the default assembly version the product was
            // given.
            Assert.Equal(version.AssemblyVersion.Id, X.Products.VirtualListViewData(0, 10, Run, category, subcategory, false, false, 0, 0).Single(p => p.SKU == second).AssemblyIdDefaultVersion);
            var product = X.Products.Product(first, ctx);
            product.Description = "Widget edited " + Run;
            X.Products.Update(product, ctx);
            // Description reads the edited text back from the server.
            Assert.Equal("Widget edited " + Run, X.Products.Description(first));
            Assert.Contains(X.Products.Categories.List(), c => c.CategoryId == category);

            var products = new X.DAL.ProductsDynamic();
            products.AllocateStock(first, -99, 2);
            // 5 in stock less the 2 allocated leaves 3 free, while GetStockLevel still reports
            // "5".
            Assert.Equal(3, products.FreeStockLevel(first));
            Assert.Equal("5", products.GetStockLevel(first));
            // An image name that doesn't exist is expected to give null.
            Assert.Null(products.GetImageByName("missing " + Run + ".png", 10, 10));

            // Copying a product (frmStock): no stock, unpublished, " (Copy)", with a copy of its info and images.
            product.Published = product.WebInfoPresent = true;
            // The product is marked published so the test can show that the copy comes out
            // unpublished.
            X.Products.Update(product, ctx);
            int infoId = X.Products.Info.Add(new Db.ProductInfo { SKU = first, Description = "Info " + Run });
            X.Products.Info.Images.SaveImages(new List<X.Products.Info.Images.RawImage> { new X.Products.Info.Images.RawImage { Name = "copy" + Run + ".png", Bytes = new byte[] { 1 }, SortOrder = 0 } }, first, infoId);
            X.Products.Copy(new List<int> { first });
            var copy = Ctx().Products.Where(p => p.Description == "Widget edited " + Run + " (Copy)").Single();
            // Nullable fields are folded to values no copy should have, so a null cannot pass as 0
            // or false.
            Assert.Equal((0, false), (copy.StockLevel ?? -1, copy.Published ?? true));
            var copyInfo = X.Products.Info.GetInfo(copy.SKU);
            Assert.Equal(("Info " + Run, "copy" + Run + ".png"), (copyInfo.Description, X.Products.Info.Images.GetImages(copyInfo.ProductInfoId, 0, 0).Single().Name));

            // Becoming VAT registered puts the products on the default rate.
            var zeroRated = X.Products.Product(second, ctx);
            // The second product is put on tax id 2, so the update below has something to move.
            zeroRated.TaxId = 2;
            X.Products.Update(zeroRated, ctx);
            X.Products.UpdateDefaultTaxId(1);
            // UpdateDefaultTaxId(1) is expected to move that product onto tax id 1.
            Assert.Equal(1, X.Products.TaxId(second));

            // A manufacturer in use is not deleted.
            int maker = X.Manufacturers.Add("Maker " + Run);
            product.ManufacturerId = maker;
            // Linking the manufacturer to a product is what makes the delete refuse.
            X.Products.Update(product, ctx);
            Assert.Throws<X.Exceptions.IXTETORReferentialIntegrityViolationException>(() => X.Manufacturers.Delete(maker));
        }

        [Fact]
        public void ReseedSetsTheNextNumber()
        {
            // MaxSKU is null when there are no products, and 1000 is added so the next number is
            // above every SKU already there.
            int next = (X.Products.MaxSKU() ?? 0) + 1000; // none yet on a fresh database
            X.Products.Reseed(next);
            // The next product is expected to take exactly the reseeded number.
            Assert.Equal(next, NewProduct("Reseed " + Run, 1m, 0));
        }

        [Fact]
        public void ProductsAddedInOneSaveAreQueuedEachWithItsOwnKey()
        {
            var posted = new System.Collections.Concurrent.ConcurrentQueue<string>();
            using (var endpoint = new FakeTerminalHost((request, body) => { posted.Enqueue(body); return (200, ""); }))
            {
                var ctx = Ctx();
                var queue = new Db.EcommerceQueue { Description = "Copies " + Run, EndpointUri = endpoint.BaseAddress + "api/Ebay", Enabled = true, RetryDelaySeconds = 1, PrivateKey = "key " + Run, HttpUsername = "shop", HttpPassword = "pw" };
                // The queue is added before the try, so the finally block always has a queue id to
                // delete.
                X.ECommerce.Queues.Add(queue, ctx);
                try
                {
                    X.ECommerce.Queues.SetEntityNames(queue, X.ECommerce.ECommerceEntityNames.List(ctx).Where(e => e.EntityName == "Products").ToList(), ctx);

                    // The copies of products without product info are added in one save.
                    X.Products.Copy(new List<int> { NewProduct("Copied A " + Run, 5m, 1), NewProduct("Copied B " + Run, 5m, 1) });
                    // The copies are read from a fresh context and matched by the " (Copy)" the
                    // copy adds to each description.
                    var copies = Ctx().Products.Where(p => p.Description == "Copied A " + Run + " (Copy)" || p.Description == "Copied B " + Run + " (Copy)").ToList().Select(p => p.SKU).ToList();

                    Assert.Equal(2, copies.Count);
                    // Each copy's SKU has to show up in its own posted item, so that one item
                    // cannot stand in for both.
                    Assert.True(Eventually(() => copies.All(sku => posted.Any(b => b.Contains("\"KeyValue\":\"" + sku + "\"")))));
                }
                finally
                {
                    // The queue is deleted even if an assert fails, so no later change is posted
                    // to this run's endpoint.
                    X.ECommerce.Queues.Delete(queue.Id);
                }
            }
        }
    }
}
