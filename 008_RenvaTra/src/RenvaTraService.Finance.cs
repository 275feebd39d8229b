/*
 * Serves the finance web operations. Unlike the customer operations, they read through
 * CurrentDataSource instead of opening a context per call. Payments_Balance and Payments_Summary
 * share AccountBalance. Payments_List filters payments in the query, then in memory attaches each
 * one's order or purchase type, invoice date and tax share (via PaymentTax), applying the type and
 * text filters. SalesInRange and PurchasesInRange build per-document net and tax from lines
 * rounded to two places. The sales, purchases and all-transactions exports format these, with
 * Date, Money and YesNo producing culture-invariant text.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.Linq;
    using System.ServiceModel.Web;
    using IXTETOR;
    using Export = IXTETOR.Export;
    using PaymentsView = IXTETOR.Payments;

    /// <summary>
    /// The finance operations: payment account balances, till takings, the cash book list and the
    /// data exports (products, customers, sales, purchases), each answered as one serialised string.
    /// </summary>
    public partial class RenvaTraService
    {
        // ---- payments ----

        /// <summary>The account's opening balance plus all money in less all money out, as text.</summary>
        [WebGet]
        public string Payments_Balance(int paymentAccountId)
        {
            // Invariant culture keeps a "." decimal point whatever the server culture, for example
            // "1234.50".
            return AccountBalance(paymentAccountId).ToString(CultureInfo.InvariantCulture);
        }

        private decimal AccountBalance(int paymentAccountId)
        {
            // An unknown account or a null opening balance starts from 0.
            decimal opening = CurrentDataSource.PaymentAccounts.Where(a => a.PaymentAccountId == paymentAccountId).Select(a => a.OpeningBalance).FirstOrDefault() ?? 0;
            var payments = CurrentDataSource.Payments.Where(p => p.PaymentAccountId == paymentAccountId);
            // Each sum runs as a server aggregate over the account's payments. An account with no
            // payments gets a null sum, which counts as 0.
            return opening + (payments.Sum(p => p.MoneyIn) ?? 0) - (payments.Sum(p => p.MoneyOut) ?? 0);
        }

        /// <summary>Every active payment account with its balance.</summary>
        [WebGet]
        public string Payments_Summary()
        {
            // The accounts are loaded first; AccountBalance then runs its queries once per
            // account.
            var accounts = CurrentDataSource.PaymentAccounts.Where(a => a.Active).OrderBy(a => a.Description).Select(a => new { a.PaymentAccountId, a.Description }).ToList();
            var summary = accounts.Select(a => new PaymentsView.Accounts.SummaryView
            {
                PaymentAccountId = a.PaymentAccountId,
                AccountDescription = a.Description,
                Balance = AccountBalance(a.PaymentAccountId)
            }).ToList();
            return Helpers.SerialiseToJson(summary);
        }

        /// <summary>
        /// The till's takings since it was last cashed up, by payment method type: payments into the till's own account
        /// (where the POS posts every taking), transfers excluded.
        /// </summary>
        [WebGet]
        public string Payments_TillTakings(string computerName)
        {
            // An unknown computer name gets a null reply rather than an empty list.
            var computer = CurrentDataSource.Computers.FirstOrDefault(c => c.ComputerName == computerName);
            if (computer == null)
                return null;
            // A null date means the till was never cashed up, so every matching payment counts.
            DateTime? since = computer.TillLastCashedUpDate;
            // Only payments strictly after the cash-up time count, so a payment stamped at that
            // exact instant is left out.
            var payments = CurrentDataSource.Payments.Where(p => p.PaymentAccountId == computer.TillDestinationAccountId && p.PaymentTypeId != (int)IXTETOR.Payments.PaymentType.Transfer && (since == null || p.PaymentDate > since))
                .Select(p => new { p.PaymentMethod.PaymentMethodTypeId, p.MoneyIn, p.MoneyOut }).ToList();
            // A null method type groups under 0. Takings are money in less money out, so 50 in and
            // 5 out under one type gives 45.
            var takings = payments.GroupBy(p => p.PaymentMethodTypeId ?? 0).Select(g => new PaymentsView.Accounts.TillTakingsSummary
            {
                PaymentMethodTypeId = g.Key,
                Takings = g.Sum(p => (p.MoneyIn ?? 0) - (p.MoneyOut ?? 0))
            }).ToList();
            return Helpers.SerialiseToJson(takings);
        }

        /// <summary>
        /// The cash book: payments in the date range, filtered by search text (reference, comments, transaction
        /// reference; in the transfers section a transfer id matches the reference exactly), account, payment method, reconciled and reconciling state, reconciliation, section (TransferType:
        /// SALES, PURCHASES or TRANSFERS) and the order or purchase type within it (PurchaseType; a section's own name
        /// means all); each with its share of its order's or purchase's tax (money paid to a supplier carries its VAT positive).
        /// </summary>
        [WebGet]
        public string Payments_List(string SearchString, string AccountName, string PaymentMethod, bool? Reconciled, bool? Reconciling, int? ReconciliationId,
                                    string PurchaseType, string TransferType, DateTime StartDate, DateTime EndDate)
        {
            // Both ends are inclusive full timestamps. An EndDate at midnight leaves out that
            // day's later payments.
            var query = CurrentDataSource.Payments.Where(p => p.PaymentDate >= StartDate && p.PaymentDate <= EndDate);
            if (!string.IsNullOrEmpty(AccountName))
                query = query.Where(p => p.PaymentAccount.Description == AccountName);
            if (!string.IsNullOrEmpty(PaymentMethod))
                query = query.Where(p => p.PaymentMethod.Description == PaymentMethod);
            // The false branch also matches payments whose flag is null.
            if (Reconciled != null)
                query = Reconciled.Value ? query.Where(p => p.Reconciled == true) : query.Where(p => p.Reconciled != true);
            if (Reconciling != null)
                query = Reconciling.Value ? query.Where(p => p.Reconciling == true) : query.Where(p => p.Reconciling != true);
            if (ReconciliationId != null)
                query = query.Where(p => p.ReconciliationId == ReconciliationId);
            // A missing or unrecognised TransferType gives null and applies no payment type
            // filter.
            int? section = SectionPaymentType(TransferType);
            if (section != null)
                query = query.Where(p => p.PaymentTypeId == section);

            var rows = query.Select(p => new
            {
                p.PaymentId, p.Reconciled, p.PaymentDate, p.OurRef, p.Comments, Account = p.PaymentAccount.Description, p.MoneyIn, p.MoneyOut,
                p.TransactionRef, PaymentMethod = p.PaymentMethod.Description, p.UserId, p.PaymentTypeId, p.PaymentAccountId, p.PaymentMethodId,
                p.ReconciledDate, PaymentType = p.PaymentType.Description, p.Reconciling, p.ReconciliationId, p.VatReturnId
            }).ToList();

            // Distinct references mean each order or purchase is loaded and totalled once, however
            // many payments it has.
            var orderNos = rows.Where(r => r.PaymentTypeId == (int)IXTETOR.Payments.PaymentType.Sale && r.OurRef != null).Select(r => r.OurRef.Value).Distinct().ToList();
            var purchaseIds = rows.Where(r => r.PaymentTypeId == (int)IXTETOR.Payments.PaymentType.Purchase && r.OurRef != null).Select(r => r.OurRef.Value).Distinct().ToList();
            // Orders are loaded first, then OrderTotaliser is attached to each in memory. The
            // dictionary is keyed by order number for the lookups below.
            var orders = CurrentDataSource.Orders.Where(o => orderNos.Contains(o.OrderNo)).Select(o => new { o.OrderNo, Type = o.OrderType.Description, o.DateInvoiced }).ToList()
                .Select(o => new { o.OrderNo, o.Type, o.DateInvoiced, Totals = OrderTotaliser(CurrentDataSource, o.OrderNo) }).ToDictionary(o => o.OrderNo);
            // Net and tax are rounded per line; a stored purchase Tax takes precedence over the
            // computed one. Example line: 3 at 9.99 with 20% VAT gives net 29.97 and tax 5.994,
            // rounded to 5.99.
            var purchases = CurrentDataSource.Purchases.Where(o => purchaseIds.Contains(o.PurchaseId)).Select(o => new { o.PurchaseId, Type = o.PurchaseType.Description, o.DateInvoiced, o.Tax, Lines = o.PurchaseDetails.Select(d => new { d.Qty, d.PriceEach, d.VatRate }) }).ToList()
                .Select(o => new { o.PurchaseId, o.Type, o.DateInvoiced, Net = o.Lines.Sum(l => Math.Round((l.Qty ?? 0) * (l.PriceEach ?? 0), 2)), Tax = o.Tax ?? o.Lines.Sum(l => Math.Round((l.Qty ?? 0) * (l.PriceEach ?? 0) * (decimal)(l.VatRate ?? 0) / 100, 2)) }).ToDictionary(o => o.PurchaseId);

            string typeFilter = (PurchaseType ?? string.Empty).Trim();
            // A PurchaseType that names a section, such as "Sales", means all types and applies no
            // type filter. Any other text must equal the resolved type, ignoring case.
            bool filterByType = typeFilter.Length > 0 && SectionPaymentType(typeFilter) == null;
            string search = SearchString ?? string.Empty;
            var list = new List<PaymentsView.PaymentsListView>();
            foreach (var r in rows)
            {
                // Payments without a matching order or purchase keep their payment type
                // description as the type and get tax 0.
                string type = r.PaymentType;
                DateTime? invoiced = null;
                // Paid is signed: money in is positive and money out is negative.
                decimal tax = 0, paid = (r.MoneyIn ?? 0) - (r.MoneyOut ?? 0);
                if (r.OurRef != null && r.PaymentTypeId == (int)IXTETOR.Payments.PaymentType.Sale && orders.TryGetValue(r.OurRef.Value, out var order)) { type = order.Type; invoiced = order.DateInvoiced; tax = PaymentTax(order.Totals.TaxTotal(), order.Totals.GrossTotal(), paid); }
                // For purchases the sign is flipped so money paid out gives positive tax. Example:
                // net 100, tax 20, 60 paid out: -paid is 60, so the tax share is 20*60/120 = 10.
                if (r.OurRef != null && r.PaymentTypeId == (int)IXTETOR.Payments.PaymentType.Purchase && purchases.TryGetValue(r.OurRef.Value, out var purchase)) { type = purchase.Type; invoiced = purchase.DateInvoiced; tax = PaymentTax(purchase.Tax, purchase.Net + purchase.Tax, -paid); }
                if (filterByType && !string.Equals(type, typeFilter, StringComparison.OrdinalIgnoreCase))
                    continue;
                // In the transfers section, numeric search text must equal OurRef. Otherwise,
                // including non-numeric text there, the text is a case-insensitive substring match
                // on the reference, comments or transaction reference.
                if (search.Length > 0 && !(section == (int)IXTETOR.Payments.PaymentType.Transfer && int.TryParse(search, out int transferId) ? r.OurRef == transferId
                                           : Matches(r.OurRef?.ToString(), search) || Matches(r.Comments, search) || Matches(r.TransactionRef, search)))
                    continue;
                list.Add(new PaymentsView.PaymentsListView
                {
                    PaymentId = r.PaymentId, Reconciled = r.Reconciled == true, PaymentDate = r.PaymentDate, OurRef = r.OurRef ?? 0, Comments = r.Comments,
                    Account = r.Account, MoneyIn = r.MoneyIn ?? 0, MoneyOut = r.MoneyOut ?? 0, TransactionRef = r.TransactionRef, PaymentMethod = r.PaymentMethod,
                    UserId = r.UserId, PurchaseType = type, Description = r.PaymentType, PaymentTypeId = r.PaymentTypeId ?? 0, PaymentAccountId = r.PaymentAccountId,
                    PaymentMethodId = r.PaymentMethodId, ReconciledDate = r.ReconciledDate, InvoiceDate = invoiced, Tax = tax,
                    Reconciling = r.Reconciling, ReconciliationId = r.ReconciliationId, VatReturnId = r.VatReturnId
                });
            }
            // Ordered by payment date only after all in-memory filters have run.
            return Helpers.Serialise(list.OrderBy(p => p.PaymentDate).ToList(), typeof(List<PaymentsView.PaymentsListView>));
        }

        /// <summary>A payment's share of the tax of what it pays for (money out counts against it); a total of 0 counts as paid in full.</summary>
        public static decimal PaymentTax(decimal tax, decimal gross, decimal paid) => Math.Round(gross == 0 ? tax : tax * paid / gross, 2, MidpointRounding.AwayFromZero);

        /// <summary>The payment type a cash book section stands for, or null for none.</summary>
        internal static int? SectionPaymentType(string section)
        {
            // Case and surrounding spaces are ignored, so " sales " maps to the sale type.
            switch ((section ?? string.Empty).Trim().ToUpperInvariant())
            {
                case "SALES": return (int)IXTETOR.Payments.PaymentType.Sale;
                case "PURCHASES": return (int)IXTETOR.Payments.PaymentType.Purchase;
                case "TRANSFERS": return (int)IXTETOR.Payments.PaymentType.Transfer;
                default: return null;
            }
        }

        /// <summary>Whether the text holds the search string; "%" matches anything.</summary>
        internal static bool Matches(string text, string search)
        {
            // Wildcards are stripped only at the ends, so "%abc%" searches for "abc" and "%%"
            // trims to empty, which matches any text. Null text is treated as empty.
            return search == "%" || (text ?? string.Empty).IndexOf(search.Trim('%'), StringComparison.OrdinalIgnoreCase) >= 0;
        }

        // ---- exports ----

        [WebGet]
        public string Export_Products(bool? IncludeDiscontinued)
        {
            var query = CurrentDataSource.Products.AsQueryable();
            // Only an explicit false leaves out discontinued products; null includes them.
            if (IncludeDiscontinued == false)
                query = query.Where(p => p.Discontinued != true);
            // The entity and its lookup names are fetched together so the mapping below needs no
            // further queries.
            var products = query.Select(p => new
            {
                p, Manufacturer = p.Manufacturer.Name, Category = p.ProductCategory.Description, Subcategory = p.ProductSubcategory.Description,
                Supplier = p.Supplier.Name, Location = p.ProductLocation.Description, p.TaxRate, Condition = p.ProductCondition.Description
            }).ToList();
            var list = products.Select(x =>
            {
                var p = x.p;
                // A product without a tax rate gets rate 0, so its tax amounts are 0.
                double cost = (double)(p.CostPrice ?? 0), rate = x.TaxRate?.Rate ?? 0;
                // Ex-tax prices come from cost and margin and are rounded to two places. Tax is
                // rounded separately and added, so retail 10.00 at 20% gives tax 2.00 and 12.00
                // inc tax.
                double retail = Math.Round(Maths.ExTaxPrice(cost, p.RetailMargin ?? 0), 2), trade = Math.Round(Maths.ExTaxPrice(cost, p.TradeMargin ?? 0), 2);
                return new Export.Products.ListView
                {
                    SKU = p.SKU, Description = p.Description, ManufacturerName = x.Manufacturer, Category = x.Category, Subcategory = x.Subcategory,
                    ManufacturerStockCode = p.ManufacturerStockCode, SupplierName = x.Supplier, SupplierStockCode = p.SupplierStockCode, Weight = p.Weight ?? 0,
                    StockLevel = p.StockLevel ?? 0, EANCode = p.EANCode, OurStockCode = p.OurStockCode, ReorderQty = p.ReorderQty ?? 0,
                    LastStockCheckDate = p.LastStockCheckDate, PriceChangeDate = p.PriceChangeDate, DateAddedToPelviria = p.DateAddedToPelviria, Location = x.Location,
                    MinStockLevel = p.MinStockLevel ?? 0, ReorderWhenLow = p.ReorderWhenLow, CostPrice = cost,
                    RetailMargin = p.RetailMargin ?? 0, RetailMarkup = (double)Maths.Markup((decimal?)p.RetailMargin), RetailPrice = retail,
                    RetailTaxAmount = Math.Round(retail * rate / 100, 2), RetailPriceIncTax = retail + Math.Round(retail * rate / 100, 2),
                    TaxCode = x.TaxRate?.Code, TaxDescription = x.TaxRate?.TaxDescription, TaxName = x.TaxRate?.Code, TaxRate = rate,
                    TradeMargin = p.TradeMargin ?? 0, TradeMarkup = (double)Maths.Markup((decimal?)p.TradeMargin), TradePrice = trade,
                    TradeTaxAmount = Math.Round(trade * rate / 100, 2), TradePriceIncTax = trade + Math.Round(trade * rate / 100, 2),
                    Discontinued = p.Discontinued == true, Comments = p.Comments, Condition = x.Condition, ConditionNotes = p.ConditionDescription, Tags = p.Tags
                };
            }).ToList();
            return Helpers.Serialise(list, typeof(List<Export.Products.ListView>));
        }

        [WebGet]
        public string Export_Customers()
        {
            // No Active filter is applied, so inactive customers are exported too.
            var customers = CurrentDataSource.Customers.Select(c => new { c, Relationship = c.CustomerRelationship.Description, Type = c.CustomerType.Description, Terms = c.PaymentTerm.Description }).ToList();
            // A null customer number or credit limit exports as 0; null flags export as false.
            var list = customers.Select(x => new Export.Customers.ListView
            {
                CustomerNo = x.c.CustomerNo ?? 0, Title = x.c.Title, FirstName = x.c.FirstName, Surname = x.c.Surname, Company = x.c.Company, Department = x.c.Department,
                JobTitle = x.c.JobTitle, WorkTel = x.c.WorkTel, HomeTel = x.c.HomeTel, MobileTel = x.c.MobileTel, OtherTel = x.c.OtherTel, Fax = x.c.Fax, Email = x.c.Email,
                Town = x.c.Town, County = x.c.County, Postcode = x.c.Postcode, Country = x.c.Country, CustomerRelationship = x.Relationship, CustomerType = x.Type,
                SubscribeToNewsletter = x.c.SubscribeToNewsletter == true, DelTitle = x.c.DelTitle, DelFirstname = x.c.DelFirstname, DelSurname = x.c.DelSurname,
                DelJobTitle = x.c.DelJobTitle, DelDepartment = x.c.DelDepartment, DelCompany = x.c.DelCompany, DelTelephone = x.c.DelTelephone, DelEmail = x.c.DelEmail,
                DelTown = x.c.DelTown, DelCounty = x.c.DelCounty, DelPostcode = x.c.DelPostcode, DelCountry = x.c.DelCountry, PaymentTerms = x.Terms,
                CreditLimit = x.c.CreditLimit ?? 0, TradeAccount = x.c.TradeAccount == true, Notes = x.c.Notes, ExtCustomerId = x.c.ExtCustomerId
            }).ToList();
            return Helpers.Serialise(list, typeof(List<Export.Customers.ListView>));
        }

        /// <summary>
        /// One order before formatting: the entity, the customer's display name, lookup
        /// descriptions and its line-based net and tax.
        /// </summary>
        private class OrderTotals
        {
            public Order Order;
            public string Customer, CustomerType, OrderType, Status, Terms;
            public decimal Net, Tax;
        }

        /// <summary>The orders in the range of the chosen date (1 placed, 2 ordered, 3 invoiced, 4 paid) with their totals.</summary>
        private List<OrderTotals> SalesInRange(DateTime start, DateTime end, int dateType, bool? paid, bool cancelled)
        {
            var query = CurrentDataSource.Orders.AsQueryable();
            // Any dateType other than ordered, invoiced or paid filters on the placed date. Both
            // range ends are inclusive.
            switch (dateType)
            {
                case (int)IXTETOR.Export.Sales.DateType.DateOrdered: query = query.Where(o => o.DateOrdered >= start && o.DateOrdered <= end); break;
                case (int)IXTETOR.Export.Sales.DateType.DateInvoiced: query = query.Where(o => o.DateInvoiced >= start && o.DateInvoiced <= end); break;
                case (int)IXTETOR.Export.Sales.DateType.DatePaid: query = query.Where(o => o.DatePaid >= start && o.DatePaid <= end); break;
                default: query = query.Where(o => o.DatePlaced >= start && o.DatePlaced <= end); break;
            }
            if (paid != null)
                query = paid.Value ? query.Where(o => o.Paid == true) : query.Where(o => o.Paid != true);
            int cancelledId = (int)IXTETOR.Orders.Statuses.SystemReservedStatuses.Cancelled;
            if (!cancelled)
                query = query.Where(o => o.StatusId != cancelledId);
            // Lookups and lines are fetched in one server query; names and totals are built in
            // memory. The customer name joins title, first name and surname with spaces, skipping
            // blanks, and adds the company in brackets when present. Line rounding is to even: qty
            // 3 at 1.995 gives 5.985, which rounds to 5.98.
            return query.OrderBy(o => o.OrderNo).Select(o => new
            {
                o, o.Customer.Title, o.Customer.FirstName, o.Customer.Surname, o.Customer.Company, CustomerType = o.Customer.CustomerType.Description,
                OrderType = o.OrderType.Description, Status = o.OrderStatus.Description, Terms = o.PaymentTerm.Description,
                Lines = o.OrderDetails.Select(d => new { d.Qty, d.UnitPrice, d.TaxRate })
            }).ToList().Select(x => new OrderTotals
            {
                Order = x.o, Customer = string.Join(" ", new[] { x.Title, x.FirstName, x.Surname }.Where(s => !string.IsNullOrWhiteSpace(s))) + (string.IsNullOrWhiteSpace(x.Company) ? "" : " (" + x.Company + ")"),
                CustomerType = x.CustomerType, OrderType = x.OrderType, Status = x.Status, Terms = x.Terms,
                Net = x.Lines.Sum(l => Math.Round((decimal)(l.Qty ?? 0) * (l.UnitPrice ?? 0), 2)),
                Tax = x.Lines.Sum(l => Math.Round((decimal)(l.Qty ?? 0) * (l.UnitPrice ?? 0) * (decimal)(l.TaxRate ?? 0) / 100, 2))
            }).ToList();
        }

        /// <summary>
        /// One purchase before formatting: the entity with supplier and lookup descriptions and its
        /// net and tax.
        /// </summary>
        private class PurchaseTotals
        {
            public Purchase Purchase;
            public string Supplier, PurchaseType, Status, Terms;
            public decimal Net, Tax;
        }

        /// <summary>
        /// The purchases in the range of the chosen date (1 created, 2 ordered, 3 received, 4 invoiced, 5 required,
        /// 6 expected, 7 payment due, 8 paid) with their totals; the purchase's own tax amount stands over its lines'.
        /// </summary>
        private List<PurchaseTotals> PurchasesInRange(DateTime start, DateTime end, int dateType, bool? paid, bool cancelled)
        {
            var query = CurrentDataSource.Purchases.AsQueryable();
            // Any dateType not named here filters on the created date; both ends are inclusive.
            switch (dateType)
            {
                case (int)IXTETOR.Export.Purchases.DateType.DateOrdered: query = query.Where(p => p.DateOrdered >= start && p.DateOrdered <= end); break;
                case (int)IXTETOR.Export.Purchases.DateType.DateReceived: query = query.Where(p => p.DateReceived >= start && p.DateReceived <= end); break;
                case (int)IXTETOR.Export.Purchases.DateType.DateInvoiced: query = query.Where(p => p.DateInvoiced >= start && p.DateInvoiced <= end); break;
                case (int)IXTETOR.Export.Purchases.DateType.DateRequired: query = query.Where(p => p.DateRequired >= start && p.DateRequired <= end); break;
                case (int)IXTETOR.Export.Purchases.DateType.DateExpected: query = query.Where(p => p.DateExpected >= start && p.DateExpected <= end); break;
                case (int)IXTETOR.Export.Purchases.DateType.DatePaymentDue: query = query.Where(p => p.DatePaymentDue >= start && p.DatePaymentDue <= end); break;
                case (int)IXTETOR.Export.Purchases.DateType.DatePaid: query = query.Where(p => p.DatePaid >= start && p.DatePaid <= end); break;
                default: query = query.Where(p => p.DateCreated >= start && p.DateCreated <= end); break;
            }
            if (paid != null)
                query = paid.Value ? query.Where(p => p.Paid == true) : query.Where(p => p.Paid != true);
            // The cancelled status id is read from the config row with this mnemonic. If that row
            // is missing or not a number, cancelled purchases stay in even when cancelled is
            // false.
            if (!cancelled && int.TryParse(CurrentDataSource.Config.Where(c => c.Mnemonic == "SYS_DB_PS_CANCELED_ID").Select(c => c.Value).FirstOrDefault(), out int cancelledId))
                query = query.Where(p => p.PurchaseStatusId != cancelledId);
            // Net uses each line's quantity times price, rounded to two places per line. A stored
            // Tax on the purchase replaces the line-computed tax.
            return query.OrderBy(p => p.PurchaseId).Select(p => new
            {
                p, Supplier = p.Supplier.Name, PurchaseType = p.PurchaseType.Description, Status = p.PurchaseStatus.Description, Terms = p.PaymentTerm.Description,
                Lines = p.PurchaseDetails.Select(d => new { d.Qty, d.PriceEach, d.VatRate })
            }).ToList().Select(x => new PurchaseTotals
            {
                Purchase = x.p, Supplier = x.Supplier, PurchaseType = x.PurchaseType, Status = x.Status, Terms = x.Terms,
                Net = x.Lines.Sum(l => Math.Round((l.Qty ?? 0) * (l.PriceEach ?? 0), 2)),
                Tax = x.p.Tax ?? x.Lines.Sum(l => Math.Round((l.Qty ?? 0) * (l.PriceEach ?? 0) * (decimal)(l.VatRate ?? 0) / 100, 2))
            }).ToList();
        }

        /// <summary>
        /// Day/month/year with invariant digits; a null date gives null.
        /// </summary>
        private static string Date(DateTime? date) => date?.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture);

        /// <summary>
        /// Always two decimals with a "." separator: 5 gives "5.00" and -1.234 gives "-1.23".
        /// </summary>
        private static string Money(decimal value) => value.ToString("0.00", CultureInfo.InvariantCulture);

        /// <summary>
        /// Null counts as "No".
        /// </summary>
        private static string YesNo(bool? value) => value == true ? "Yes" : "No";

        [WebGet]
        public string Export_Sales(bool? Paid, DateTime StartDate, DateTime EndDate, int DateType, bool exportCancelled)
        {
            // Total is the sum of the already rounded net and tax. The CustomerNo column takes the
            // order's CustomerId.
            var list = SalesInRange(StartDate, EndDate, DateType, Paid, exportCancelled).Select(s => new Export.Sales.ListView
            {
                OrderNo = s.Order.OrderNo.ToString(CultureInfo.InvariantCulture), DateRaised = Date(s.Order.DatePlaced), DateOrdered = Date(s.Order.DateOrdered),
                DateInvoiced = Date(s.Order.DateInvoiced), DatePaid = Date(s.Order.DatePaid), CustomerName = s.Customer, CustomerNo = s.Order.CustomerId?.ToString(),
                CustomerType = s.CustomerType, Comments = s.Order.Comments, OrderType = s.OrderType, OrderStatus = s.Status, Invoiced = YesNo(s.Order.Invoiced),
                Paid = YesNo(s.Order.Paid), TradeSale = YesNo(s.Order.UseTradeMargins), PaymentTerms = s.Terms,
                Net = Money(s.Net), Tax = Money(s.Tax), Total = Money(s.Net + s.Tax)
            }).ToList();
            return Helpers.Serialise(list, typeof(List<Export.Sales.ListView>));
        }

        [WebGet]
        public string Export_Purchases(bool? Paid, DateTime StartDate, DateTime EndDate, int DateType, bool exportCancelled)
        {
            // Total is the rounded net plus the rounded tax, as in the sales export.
            var list = PurchasesInRange(StartDate, EndDate, DateType, Paid, exportCancelled).Select(p => new Export.Purchases.ListView
            {
                PurchaseNo = p.Purchase.PurchaseId.ToString(CultureInfo.InvariantCulture), DateCreated = Date(p.Purchase.DateCreated), DateOrdered = Date(p.Purchase.DateOrdered),
                DateReceived = Date(p.Purchase.DateReceived), DateInvoiced = Date(p.Purchase.DateInvoiced), DateRequired = Date(p.Purchase.DateRequired),
                DateExpected = Date(p.Purchase.DateExpected), DatePaymentDue = Date(p.Purchase.DatePaymentDue), DatePaid = Date(p.Purchase.DatePaid),
                Paid = YesNo(p.Purchase.Paid), Comments = p.Purchase.Comments, PurchaseStatus = p.Status, Supplier = p.Supplier, SupplierInvoiceNo = p.Purchase.SupplierInvoiceNo,
                PurchaseType = p.PurchaseType, PaymentTerms = p.Terms, Net = Money(p.Net), Tax = Money(p.Tax), Total = Money(p.Net + p.Tax)
            }).ToList();
            return Helpers.Serialise(list, typeof(List<Export.Purchases.ListView>));
        }

        /// <summary>Each order ordered in the range as a "Sale" of its order type (the client adds the payments from the cash book).</summary>
        [WebGet]
        public string Export_Sales_AllTransactions(DateTime StartDate, DateTime EndDate)
        {
            var rows = new List<Export.AllTransactionsView>();
            // Date kind 2 is passed, following the numbering in SalesInRange's summary. Paid
            // status is left unfiltered and cancelled orders are left out.
            foreach (var s in SalesInRange(StartDate, EndDate, 2, null, false))
            {
                var o = s.Order;
                rows.Add(new Export.AllTransactionsView
                {
                    ID = o.OrderNo.ToString(CultureInfo.InvariantCulture), DateOrdered = o.DateOrdered, Type = "Sale", OurRef = o.OrderNo.ToString(CultureInfo.InvariantCulture),
                    Description = s.Customer, TransactionType = s.OrderType, NetTotal = s.Net, TaxTotal = s.Tax, GrossTotal = s.Net + s.Tax, PaidInFull = YesNo(o.Paid),
                    DateInvoiced = o.DateInvoiced, DatePaymentDue = o.DateInvoiced?.AddDays(o.PaymentTerm?.PaymentDays ?? 0), PaymentTerms = s.Terms,
                    Status = s.Status, Invoiced = YesNo(o.Invoiced), DatePaidInFull = o.DatePaid, SortOrder = 0, TransactionTypeId = Convert.ToString(o.OrderTypeId, CultureInfo.InvariantCulture)
                });
            }
            return Helpers.Serialise(rows, typeof(List<Export.AllTransactionsView>));
        }

        /// <summary>Each purchase ordered in the range as a "Purchase" of its purchase type (the client adds the payments from the cash book).</summary>
        [WebGet]
        public string Export_Purchases_AllTransactions(DateTime StartDate, DateTime EndDate)
        {
            var rows = new List<Export.AllTransactionsView>();
            // Same arguments as the sales export: date kind 2, any paid state, cancelled purchases
            // left out.
            foreach (var p in PurchasesInRange(StartDate, EndDate, 2, null, false))
            {
                var pu = p.Purchase;
                rows.Add(new Export.AllTransactionsView
                {
                    ID = pu.PurchaseId.ToString(CultureInfo.InvariantCulture), DateOrdered = pu.DateOrdered, Type = "Purchase", OurRef = pu.PurchaseId.ToString(CultureInfo.InvariantCulture),
                    Description = p.Supplier, TransactionType = p.PurchaseType, NetTotal = p.Net, TaxTotal = p.Tax, GrossTotal = p.Net + p.Tax, PaidInFull = YesNo(pu.Paid),
                    DateInvoiced = pu.DateInvoiced, DatePaymentDue = pu.DatePaymentDue, PaymentTerms = p.Terms, SupplierRef = pu.SupplierRef,
                    SupplierInvoiceNo = pu.SupplierInvoiceNo, Status = p.Status, DatePaidInFull = pu.DatePaid, SortOrder = 0,
                    TransactionTypeId = Convert.ToString(pu.PurchaseTypeId, CultureInfo.InvariantCulture)
                });
            }
            return Helpers.Serialise(rows, typeof(List<Export.AllTransactionsView>));
        }
    }
}
