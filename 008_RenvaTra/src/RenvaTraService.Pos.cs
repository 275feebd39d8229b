/*
 * Serves web GET calls that turn database rows into serialised data for printed customer paperwork
 * and the report screens. FiguresOf works out order totals from order lines and sale payments.
 * CustomerOrders and the sales-history report use it, and the customer cache adds up
 * CustomerOrders' results again. Most methods run a single projection query, call ToList, and then
 * shape rows in memory with the customer-name formatters before passing the list to
 * Helpers.Serialise. The products-needed report is built by the report engine and then cut down to
 * one supplier's rows before it is saved as HTML, XML or PDF.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.ServiceModel.Web;
    using IXTETOR;
    using CustomerCache = IXTETOR.PaperworkCache.Customer;
    using SharedView = Pelviria.Shared.View;

    /// <summary>
    /// The paperwork data caches (a customer and its orders, for printing customer paperwork) and the
    /// dashboard and chart data the client's report screens read.
    /// </summary>
    public partial class RenvaTraService
    {
        /// <summary>
        /// Holds one order's sums while totals are built. ItemCount stays decimal here and only
        /// becomes an int when it is copied into a cache.
        /// </summary>
        private class OrderFigures
        {
            /// <summary>
            /// Net and Tax are sums of per-line values that are already rounded, so Net + Tax can
            /// differ from rounding the order total once.
            /// </summary>
            public decimal Net, Tax, Paid, ItemCount, Weight;
        }

        /// <summary>An order's totals from its lines (each line rounded to pennies) and the sale payments against it.</summary>
        private Dictionary<int, OrderFigures> FiguresOf(List<int> orderNos)
        {
            // Loads all lines of all requested orders in one query and groups them in memory
            // afterwards, so there is no query per order. A null Qty, UnitPrice, TaxRate or
            // product Weight counts as zero.
            var lines = CurrentDataSource.OrderDetails.Where(d => d.OrderNo != null && orderNos.Contains(d.OrderNo.Value))
                .Select(d => new { OrderNo = d.OrderNo.Value, d.Qty, d.UnitPrice, d.TaxRate, Weight = d.Product.Weight }).ToList();
            // Only Sale-type payments count, linked through OurRef to the order number. Paid is
            // money in minus money out, so a refund lowers it.
            var payments = CurrentDataSource.Payments.Where(p => p.OurRef != null && orderNos.Contains(p.OurRef.Value) && p.PaymentTypeId == (int)IXTETOR.Payments.PaymentType.Sale)
                .Select(p => new { OrderNo = p.OurRef.Value, p.MoneyIn, p.MoneyOut }).ToList();
            // Every requested order number gets an entry, all zeros if it has no lines or
            // payments, so callers can index the result without a missing-key check. ToDictionary
            // throws on a repeated number, so the list must be distinct. Example: Qty 2, UnitPrice
            // 4.99, TaxRate 20 gives Net 9.98 and Tax 1.996, rounded to 2.00.
            return orderNos.ToDictionary(n => n, n => new OrderFigures
            {
                Net = lines.Where(l => l.OrderNo == n).Sum(l => Math.Round((decimal)(l.Qty ?? 0) * (l.UnitPrice ?? 0), 2)),
                Tax = lines.Where(l => l.OrderNo == n).Sum(l => Math.Round((decimal)(l.Qty ?? 0) * (l.UnitPrice ?? 0) * (decimal)(l.TaxRate ?? 0) / 100, 2)),
                Paid = payments.Where(p => p.OrderNo == n).Sum(p => (p.MoneyIn ?? 0) - (p.MoneyOut ?? 0)),
                ItemCount = lines.Where(l => l.OrderNo == n).Sum(l => (decimal)(l.Qty ?? 0)),
                Weight = lines.Where(l => l.OrderNo == n).Sum(l => (decimal)(l.Qty ?? 0) * (decimal)(l.Weight ?? 0))
            });
        }

        /// <summary>
        /// Builds the per-order cache rows for one customer in order-number order.
        /// Paperwork_CustomerDataCache also uses it for its grand totals.
        /// </summary>
        private List<CustomerCache.CustomerOrdersDataCache.CustomerOrderDataCache> CustomerOrders(int customerId)
        {
            // Takes the status, type, user and terms descriptions in the same query as the order,
            // then materialises it so FiguresOf can take the order numbers.
            var orders = CurrentDataSource.Orders.Where(o => o.CustomerId == customerId).OrderBy(o => o.OrderNo).Select(o => new
            {
                o, Status = o.OrderStatus.Description, StatusType = o.OrderStatus.OrderStatusType.Description, RaisedBy = o.RaisedByUser.UserName,
                OrderType = o.OrderType.Description, Terms = o.PaymentTerm.Description, TermDays = (int?)o.PaymentTerm.PaymentDays
            }).ToList();
            // Order numbers come from distinct orders, which meets FiguresOf's distinct-key rule.
            var figures = FiguresOf(orders.Select(x => x.o.OrderNo).ToList());
            return orders.Select(x =>
            {
                // Cannot miss, because FiguresOf made an entry for every order number passed to
                // it.
                var f = figures[x.o.OrderNo];
                // Null dates for placed, due, due time and last modified become DateTime.MinValue.
                // Invoiced, ordered and paid dates stay nullable. The int cast on item count
                // truncates a fractional quantity, for example 2.5 becomes 2. TotalDue is gross
                // minus paid and goes negative on overpayment.
                return new CustomerCache.CustomerOrdersDataCache.CustomerOrderDataCache
                {
                    OrderNo = x.o.OrderNo, DatePlaced = x.o.DatePlaced ?? DateTime.MinValue, Status = x.Status, StatusType = x.StatusType, Paid = x.o.Paid == true,
                    Invoiced = x.o.Invoiced == true, DateInvoiced = x.o.DateInvoiced, OrderComments = x.o.Comments, DateOrdered = x.o.DateOrdered, DatePaid = x.o.DatePaid,
                    InternalNotes = x.o.PrivateComments, DateDue = x.o.DueDate ?? DateTime.MinValue, TimeDue = x.o.DueTime ?? DateTime.MinValue,
                    Scheduled = x.o.Scheduled == true, Duration = x.o.Duration ?? 0, RaisedBy = x.RaisedBy, OrderType = x.OrderType,
                    LastModified = x.o.LastModified ?? DateTime.MinValue, PaymentTerms = x.Terms, PaymentTermsDays = x.TermDays ?? 0, ExtOrderNo = x.o.ExtOrderNo,
                    TotalExTax = f.Net, TotalTax = f.Tax, TotalIncTax = f.Net + f.Tax, TotalPaid = f.Paid, TotalDue = f.Net + f.Tax - f.Paid,
                    TotalItemCount = (int)f.ItemCount, TotalItemWeight = f.Weight, CustomerRef = x.o.CustomerRef
                };
            }).ToList();
        }

        /// <summary>The customer's orders with their totals, for customer paperwork.</summary>
        [WebGet]
        public string Paperwork_CustomerOrderDataCache(int CustomerId)
        {
            // Serialises with the declared list type given explicitly.
            return Helpers.Serialise(CustomerOrders(CustomerId), typeof(List<CustomerCache.CustomerOrdersDataCache.CustomerOrderDataCache>));
        }

        /// <summary>
        /// The customer's details, names and addresses formatted as the client formats them, and the totals of
        /// its orders (overdue: what is due on invoiced orders past their payment terms).
        /// </summary>
        [WebGet]
        public string Paperwork_CustomerDataCache(int CustomerId)
        {
            // Looks the customer up by its id, not by CustomerNo.
            var c = CurrentDataSource.Customers.FirstOrDefault(x => x.CustomerId == CustomerId);
            // Callers get null, not an empty cache, for an unknown id.
            if (c == null)
                return null;
            // A separate IXTETOR.db.Customer filled with just the name and address fields, used
            // only as input to the address formatters below.
            var client = new IXTETOR.db.Customer
            {
                Title = c.Title, FirstName = c.FirstName, Surname = c.Surname, Company = c.Company, Town = c.Town, County = c.County, Postcode = c.Postcode, Country = c.Country,
                DelTitle = c.DelTitle, DelFirstname = c.DelFirstname, DelSurname = c.DelSurname, DelCompany = c.DelCompany, DelTown = c.DelTown, DelCounty = c.DelCounty,
                DelPostcode = c.DelPostcode, DelCountry = c.DelCountry
            };
            // Runs the full per-order build again, including FiguresOf, so the grand totals match
            // what Paperwork_CustomerOrderDataCache returns for the same customer.
            var orders = CustomerOrders(CustomerId);
            // A missing CustomerNo becomes -1, and missing lookup descriptions become empty
            // strings. Overdue counts only invoiced orders whose invoice date plus term days is
            // before the local DateTime.Now. A null DateInvoiced makes the comparison false, so
            // the order is left out. Example: invoiced with 30 days' terms, the order becomes
            // overdue once more than 30 days have passed since the invoice time.
            var cache = new CustomerCache.CustomerDataCache
            {
                CustomerNo = c.CustomerNo ?? -1, Title = c.Title, Firstname = c.FirstName, Surname = c.Surname, JobTitle = c.JobTitle, Company = c.Company,
                Department = c.Department, Town = c.Town, County = c.County, Postcode = c.Postcode, Country = c.Country, WorkTel = c.WorkTel, HomeTel = c.HomeTel,
                MobileTel = c.MobileTel, OtherTel = c.OtherTel, Fax = c.Fax, Email = c.Email, SubscribedToNewsletter = c.SubscribeToNewsletter == true,
                CustomerRelationship = c.CustomerRelationship?.Description ?? string.Empty, CustomerType = c.CustomerType?.Description ?? string.Empty,
                DelTitle = c.DelTitle, DelFirstname = c.DelFirstname, DelSurname = c.DelSurname, DelJobTitle = c.DelJobTitle, DelCompany = c.DelCompany,
                DelDepartment = c.DelDepartment, DelTown = c.DelTown, DelCounty = c.DelCounty, DelPostcode = c.DelPostcode, DelCountry = c.DelCountry,
                DelTel = c.DelTelephone, DelEmail = c.DelEmail, PaymentTerms = c.PaymentTerm?.Description ?? string.Empty, CreditLimit = c.CreditLimit ?? 0,
                TradeAccount = c.TradeAccount == true, Notes = c.Notes,
                FormattedName = Customers.FormatCustomerName(c.Title, c.Company, c.FirstName, c.Surname),
                FormattedAddress = Customers.FormatCustomerAddress(client),
                FormattedNameAndAddress = Customers.FormatCustomerNameAndAddress(client),
                FormattedDelName = Customers.FormatCustomerName(c.DelTitle, c.DelCompany, c.DelFirstname, c.DelSurname),
                FormattedDelAddress = Customers.FormatCustomerDelAddress(client),
                FormattedDelNameAndAddress = Customers.FormatCustomerDelNameAndAddress(client),
                OrdersTotalExTax = orders.Sum(o => o.TotalExTax),
                OrdersTotalTax = orders.Sum(o => o.TotalTax),
                OrdersTotalIncTax = orders.Sum(o => o.TotalIncTax),
                OrdersTotalPaid = orders.Sum(o => o.TotalPaid),
                OrdersTotalDue = orders.Sum(o => o.TotalDue),
                OrdersTotalItemCount = orders.Sum(o => o.TotalItemCount),
                OrdersTotalItemWeight = orders.Sum(o => o.TotalItemWeight),
                OrdersTotalOverdue = orders.Where(o => o.Invoiced && o.DateInvoiced?.AddDays(o.PaymentTermsDays) < DateTime.Now).Sum(o => o.TotalDue)
            };
            // Returns the single cache object, not a list.
            return Helpers.Serialise(cache, typeof(CustomerCache.CustomerDataCache));
        }

        /// <summary>The active orders (status type Active), soonest due first.</summary>
        [WebGet]
        public string Report_Dashboard()
        {
            // The enum is cast to int first so the query compares against a plain number.
            int active = (int)IXTETOR.Orders.Statuses.StatusTypes.Active;
            // Only the fields the view needs are projected, so the query stays small. Sorting by
            // DueDate happens in the database.
            var orders = CurrentDataSource.Orders.Where(o => o.OrderStatus.OrderStatusTypeId == active).OrderBy(o => o.DueDate).Select(o => new
            {
                o.OrderNo, o.DatePlaced, Status = o.OrderStatus.Description, o.Customer.Title, o.Customer.Company, o.Customer.FirstName, o.Customer.Surname, o.DueDate, o.Scheduled
            }).ToList();
            // Name formatting runs here in memory, after ToList, not inside the query. A missing
            // placed or due date becomes DateTime.MinValue.
            var list = orders.Select(o => new Reports.DashboardListView
            {
                OrderNo = o.OrderNo, DatePlaced = o.DatePlaced ?? DateTime.MinValue, OrderStatus = o.Status,
                CustomerName = Customers.FormatCustomerName(o.Title, o.Company, o.FirstName, o.Surname), DueDate = o.DueDate ?? DateTime.MinValue, Scheduled = o.Scheduled == true
            }).ToList();
            // The order from the query is kept, because Select and ToList do not re-sort.
            return Helpers.Serialise(list, typeof(List<Reports.DashboardListView>));
        }

        /// <summary>The date of the first order ever placed, or null when there is none.</summary>
        [WebGet]
        public DateTime? Report_FirstOrderDate()
        {
            // Min over a nullable DateOrdered ignores nulls, which gives the null result when no
            // order has a date.
            return CurrentDataSource.Orders.Min(o => o.DateOrdered);
        }

        /// <summary>Each order's date, type and ex-tax total for orders ordered in the range (cancelled orders left out).</summary>
        [WebGet]
        public string Report_SalesChart(DateTime StartDate, DateTime EndDate)
        {
            // Net from the range helper is copied as the ex-tax price. An order with no
            // DateOrdered is charted at DateTime.MinValue.
            var list = SalesInRange(StartDate, EndDate, 2, null, false).Select(s => new Reports.SalesChartView
            {
                DateOrdered = s.Order.DateOrdered ?? DateTime.MinValue, OrderType = s.OrderType, ExTaxPrice = s.Net
            }).ToList();
            // One entry per order returned by the helper; nothing is grouped by date here.
            return Helpers.Serialise(list, typeof(List<Reports.SalesChartView>));
        }
        /// <summary>
        /// The order lines ordered in the range, with their customer, product, order and supplier: for a product
        /// (primaryKey = SKU), a customer (its id), a supplier (its id), a category or a manufacturer; other hosts get all lines.
        /// </summary>
        [WebGet]
        public string Report_ProductSalesHistory(int primaryKey, int hostType, DateTime fromDate, DateTime toDate)
        {
            // Both bounds are inclusive and compare full date-times, so the time part of toDate
            // matters. The query is still deferred, so the switch below only adds filters.
            var lines = CurrentDataSource.OrderDetails.Where(d => d.Order.DateOrdered >= fromDate && d.Order.DateOrdered <= toDate);
            // hostType is cast straight to the enum with no check. A value not listed in the cases
            // skips all filtering.
            switch ((SharedView.Views)hostType)
            {
                // For product hosts, primaryKey is matched against the line's numeric Sku.
                case SharedView.Views.ProductDetails: case SharedView.Views.Product: case SharedView.Views.ProductView: lines = lines.Where(d => d.Sku == primaryKey); break;
                case SharedView.Views.CustomerDetails: case SharedView.Views.Customer: case SharedView.Views.CustomerView: lines = lines.Where(d => d.Order.CustomerId == primaryKey); break;
                case SharedView.Views.SupplierDetails: case SharedView.Views.Supplier: case SharedView.Views.SupplierView: lines = lines.Where(d => d.Product.SupplierId == primaryKey); break;
                // Category hosts filter on the product's CategoryId. Subcategories are not used.
                case SharedView.Views.CategoriesListView: lines = lines.Where(d => d.Product.CategoryId == primaryKey); break;
                // Manufacturer and brand list views share the same ManufacturerId filter.
                case SharedView.Views.ManufacturersListView: case SharedView.Views.BrandsListView: lines = lines.Where(d => d.Product.ManufacturerId == primaryKey); break;
            }
            // One query brings back each line with its order, customer, product, supplier and
            // every lookup description the view shows. Rows come in order-number order.
            var rows = lines.OrderBy(d => d.OrderNo).Select(d => new
            {
                d.Qty, d.UnitPrice, d.TaxRate, d.BuyPrice, d.Sku, d.Comments, d.Order, d.Order.Customer, d.Product, Supplier = d.Product.Supplier,
                Relationship = d.Order.Customer.CustomerRelationship.Description, CustomerType = d.Order.Customer.CustomerType.Description,
                CustomerTerms = d.Order.Customer.PaymentTerm.Description, Manufacturer = d.Product.Manufacturer.Name, Category = d.Product.ProductCategory.Description,
                Subcategory = d.Product.ProductSubcategory.Description, Location = d.Product.ProductLocation.Description, TaxCode = d.TaxRates.Code,
                Status = d.Order.OrderStatus.Description, OrderType = d.Order.OrderType.Description, OrderTerms = d.Order.PaymentTerm.Description,
                SupplierTerms = d.Product.Supplier.PaymentTerm.Description
            }).ToList();
            // Distinct is needed because an order with several matching lines appears once per
            // line, and FiguresOf's ToDictionary would throw on the repeated number. Lines without
            // an order are left out here.
            var figures = FiguresOf(rows.Where(r => r.Order != null).Select(r => r.Order.OrderNo).Distinct().ToList());
            var list = rows.Select(r =>
            {
                // Cost falls back from the line's BuyPrice to the product's CostPrice and then to
                // 0. Example: BuyPrice null and CostPrice 6 give cost 6, so net 9.99 gives a
                // profit of 3.99 each.
                decimal qty = (decimal)(r.Qty ?? 0), net = r.UnitPrice ?? 0, cost = r.BuyPrice ?? r.Product?.CostPrice ?? 0, rate = (decimal)(r.TaxRate ?? 0);
                // Gross is rounded per unit before it is multiplied. Example: net 9.99 at 20%
                // gives 11.988, which rounds to 11.99, and 3 units give a gross total of 35.97.
                // The order figures round the line tax instead (29.97 × 0.2 = 5.994, which rounds
                // to 5.99), giving 35.96, so the two can differ by a penny.
                decimal gross = Math.Round(net * (1 + rate / 100), 2);
                // A line with no order gets all-zero order totals instead of a lookup.
                var f = r.Order != null ? figures[r.Order.OrderNo] : new OrderFigures();
                // Customer and supplier can be null, so every field read from them below uses
                // null-conditional access.
                var c = r.Customer;
                var s = r.Supplier;
                // Net and gross line totals and total profit are rounded to pennies. The unit
                // prices and profit each are not. Price band is "Trade" only when UseTradeMargins
                // is true, otherwise "Retail", including when there is no order.
                return new IXTETOR.DAL.ReportsProductSalesHistory.SalesHistoryListView
                {
                    CustomerNo = c?.CustomerNo, CustomerName = c == null ? null : Customers.FormatCustomerName(c.Title, c.Company, c.FirstName, c.Surname),
                    CustomerWorkTel = c?.WorkTel, CustomerHomeTel = c?.HomeTel, CustomerMobileTel = c?.MobileTel, CustomerOtherTel = c?.OtherTel, CustomerFax = c?.Fax,
                    CustomerEmail = c?.Email, CustomerTown = c?.Town, CustomerCounty = c?.County, CustomerPostcode = c?.Postcode, CustomerCountry = c?.Country,
                    CustomerRelationship = r.Relationship, CustomerType = r.CustomerType, CustomerSubscribedToNewsletter = c?.SubscribeToNewsletter == true,
                    CustomerTradeAccount = c?.TradeAccount == true,
                    CustomerDeliveryName = c == null ? null : Customers.FormatCustomerName(c.DelTitle, c.DelCompany, c.DelFirstname, c.DelSurname),
                    CustomerDeliveryTel = c?.DelTelephone, CustomerDeliveryEmail = c?.DelEmail, CustomerDeliveryTown = c?.DelTown, CustomerDeliveryCounty = c?.DelCounty,
                    CustomerDeliveryPostcode = c?.DelPostcode, CustomerDeliveryCountry = c?.DelCountry, CustomerNotes = c?.Notes, CustomerPaymentTerms = r.CustomerTerms,
                    CustomerCreditLimit = c?.CreditLimit ?? 0,
                    ProductDescription = r.Product?.Description, ProductManufacturer = r.Manufacturer, ProductCategory = r.Category, ProductSubcategory = r.Subcategory,
                    ProductSupplier = s?.Name, ProductSKU = r.Sku, ProductOurStockCode = r.Product?.OurStockCode, ProductManufacturerStockCode = r.Product?.ManufacturerStockCode,
                    ProductEANNo = r.Product?.EANCode, ProductShippingWeight = (decimal)(r.Product?.Weight ?? 0), ProductQty = (int)qty,
                    ProductNetPriceEa = net, ProductGrossPriceEa = gross, ProductNetTotal = Math.Round(net * qty, 2), ProductGrossTotal = Math.Round(gross * qty, 2),
                    ProductLocation = r.Location, ProductNotes = r.Comments, ProductMargin = Maths.Margin(net, cost), ProductMarkup = Maths.Markup(Maths.Margin(net, cost)),
                    ProductProfitEa = net - cost, ProductStockLevel = r.Product?.StockLevel ?? 0, ProductPriceCheckDate = r.Product?.PriceChangeDate,
                    ProductStockControlEnabled = r.Product?.ReorderWhenLow == true, ProductCostPrice = cost, ProductTotalProfit = Math.Round((net - cost) * qty, 2),
                    ProductTaxRate = rate, ProductTaxCode = r.TaxCode,
                    OrderNo = r.Order?.OrderNo, DateOrdered = r.Order?.DateOrdered, OrderStatus = r.Status, OrderType = r.OrderType, OrderComments = r.Order?.Comments,
                    OrderPriceBand = r.Order?.UseTradeMargins == true ? "Trade" : "Retail", OrderNetTotal = f.Net, OrderTaxTotal = f.Tax, OrderGrossTotal = f.Net + f.Tax,
                    OrderInvoiced = r.Order?.Invoiced == true, OrderPaid = r.Order?.Paid == true, OrderPaymentTerms = r.OrderTerms,
                    SupplierId = s?.SupplierId, SupplierName = s?.Name, SupplierTown = s?.Town, SupplierCounty = s?.County, SupplierPostcode = s?.Postcode,
                    SupplierCountry = s?.Country, SupplierTel = s?.TelNo, SupplierFax = s?.FaxNo, SupplierWebsite = s?.WebAddress, SupplierContactName = s?.ContactName,
                    SupplierContactTel = s?.ContactTel, SupplierContactFax = s?.ContactFax, SupplierContactEmail = s?.ContactEmail, SupplierAccountNo = s?.AccountNo,
                    SupplierNotes = s?.Notes, SupplierPaymentTerms = r.SupplierTerms, SupplierCreditLimit = s?.CreditLimit ?? 0
                };
            }).ToList();
            // One row per order line, so the same order's totals repeat on each of its lines.
            return Helpers.Serialise(list, typeof(List<IXTETOR.DAL.ReportsProductSalesHistory.SalesHistoryListView>));
        }

        /// <summary>
        /// The purchases created in the range with their supplier: for a product (primaryKey = SKU, the purchases
        /// holding it) or a supplier (its id); other hosts get all purchases.
        /// </summary>
        [WebGet]
        public string Report_PurchasesSalesHistory(int primaryKey, int hostType, DateTime fromDate, DateTime toDate)
        {
            // The product key is turned into invariant-culture text because purchase lines store
            // OurSku as a string.
            string sku = primaryKey.ToString(System.Globalization.CultureInfo.InvariantCulture);
            // Already materialised, so the filters below run in memory over its result.
            var purchases = PurchasesInRange(fromDate, toDate, 1, null, true);
            // As in the sales history, an unchecked cast, and unlisted host values keep every
            // purchase in range.
            switch ((SharedView.Views)hostType)
            {
                // Product hosts here also include the ProductPurchases view, which the sales
                // history does not list.
                case SharedView.Views.ProductDetails: case SharedView.Views.Product: case SharedView.Views.ProductView: case SharedView.Views.ProductPurchases:
                    // Collects the distinct ids of purchases that have at least one line with this
                    // SKU, skipping lines with no purchase id.
                    var ids = CurrentDataSource.PurchaseDetails.Where(d => d.OurSku == sku && d.PurchaseId != null).Select(d => d.PurchaseId.Value).Distinct().ToList();
                    // Keeps a purchase once, however many of its lines hold the SKU.
                    purchases = purchases.Where(p => ids.Contains(p.Purchase.PurchaseId)).ToList();
                    break;
                case SharedView.Views.SupplierDetails: case SharedView.Views.Supplier: case SharedView.Views.SupplierView:
                    // Supplier hosts match the purchase's SupplierId directly against primaryKey.
                    purchases = purchases.Where(p => p.Purchase.SupplierId == primaryKey).ToList();
                    break;
            }
            // One row per purchase. Tax and net come from the range helper, and gross is their
            // sum.
            var list = purchases.Select(p =>
            {
                var pu = p.Purchase;
                // The supplier may be missing, so its fields use null-conditional access.
                var s = pu.Supplier;
                // Status, type and terms descriptions come from the helper's row. The supplier's
                // own terms come from its PaymentTerm.
                return new IXTETOR.DAL.ReportsPurchaseHistory.PurchasesHistoryListView
                {
                    PurchaseNo = pu.PurchaseId, PurchaseDateCreated = pu.DateCreated, PurchaseDateOrdered = pu.DateOrdered, PurchaseDateReceived = pu.DateReceived,
                    PurchaseDateInvoiced = pu.DateInvoiced, PurchaseDateRequired = pu.DateRequired, PurchaseDateExpected = pu.DateExpected,
                    PurchaseDatePaymentDue = pu.DatePaymentDue, PurchaseDatePaid = pu.DatePaid, PurchasePaid = pu.Paid == true, PurchaseComments = pu.Comments,
                    PurchaseStatus = p.Status, PurchaseSupplierRef = pu.SupplierRef, PurchaseSupplierInvoiceNo = pu.SupplierInvoiceNo, PurchaseType = p.PurchaseType,
                    PurchasePaymentTerms = p.Terms, PurchaseSerialNumbers = pu.SerialNumbers, PurchaseTax = p.Tax, PurchaseNetTotal = p.Net, PurchaseGrossTotal = p.Net + p.Tax,
                    PurchaseNotesToSupplier = pu.NotesToSupplier, SupplierName = s?.Name, SupplierId = pu.SupplierId, SupplierTown = s?.Town, SupplierCounty = s?.County,
                    SupplierPostcode = s?.Postcode, SupplierCountry = s?.Country, SupplierTel = s?.TelNo, SupplierFax = s?.FaxNo, SupplierWebsite = s?.WebAddress,
                    SupplierContactName = s?.ContactName, SupplierContactTel = s?.ContactTel, SupplierContactFax = s?.ContactFax, SupplierContactEmail = s?.ContactEmail,
                    SupplierAccountNo = s?.AccountNo, SupplierNotes = s?.Notes, SupplierPaymentTerms = s?.PaymentTerm?.Description, SupplierCreditLimit = s?.CreditLimit ?? 0
                };
            }).ToList();
            // Serialised with the declared list type, as in the other report methods.
            return Helpers.Serialise(list, typeof(List<IXTETOR.DAL.ReportsPurchaseHistory.PurchasesHistoryListView>));
        }
        // ---- products needed by supplier: the products-needed-for-stock report, kept to one supplier's products ----

        private ReportEngine.Report ProductsNeededBySupplier(int supplierId)
        {
            // The name is null when no supplier has this id.
            string supplierName = CurrentDataSource.Suppliers.Where(s => s.SupplierId == supplierId).Select(s => s.Name).FirstOrDefault();
            // Builds the full products-needed-for-stock report, then relabels its type for the
            // per-supplier version.
            var report = new ReportEngine.ProductsNeededForStock { ReportType = Reports.ReportTypeLookup.ProductsNeededBySupplier };
            // Rows are kept when the text of their SupplierName element equals the supplier's
            // name, so the match is by name, not by id. ToList takes a snapshot first, so removing
            // rows does not disturb the live Descendants enumeration.
            report.ReportXML.Descendants("Row").Where(r => (string)r.Element("SupplierName") != supplierName).ToList().ForEach(r => r.Remove());
            return report;
        }

        /// <summary>
        /// Each format call builds and filters a new report, so the three outputs are not shared
        /// between requests.
        /// </summary>
        [WebGet]
        public string Report_ProductsNeededBySupplier_HTML(int supplierId) => ProductsNeededBySupplier(supplierId).SaveAs(Reports.StringFormats.HTML);

        /// <summary>
        /// Same filtered report as the HTML call, saved as XML text.
        /// </summary>
        [WebGet]
        public string Report_ProductsNeededBySupplier_XML(int supplierId) => ProductsNeededBySupplier(supplierId).SaveAs(Reports.StringFormats.XML);

        /// <summary>
        /// Same filtered report, saved as PDF bytes instead of a string.
        /// </summary>
        [WebGet]
        public byte[] Report_ProductsNeededBySupplier_PDF(int supplierId) => ProductsNeededBySupplier(supplierId).SaveAs(Reports.ByteArrayFormats.PDF);
    }
}
