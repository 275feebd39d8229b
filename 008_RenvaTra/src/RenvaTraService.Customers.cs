/*
 * Serves the customer-side web operations. UnpaidOrders is the shared core: it loads a customer's
 * invoiced, unpaid orders that have a customer, and the sale payments against each. It then works
 * out each order's gross total and due date in memory. Debt and OverdueDebt fold those orders into
 * one figure, which the debt, balance, unpaid-detail and bulk-statement operations reuse. The list
 * operations rebuild the same filtered, sorted customer list on every call, so page, count and
 * index calls agree only when given the same filter arguments. Loyalty operations read live point
 * rows oldest-expiry first and redeem from them, or write discount lines onto an order. Each web
 * operation opens its own PelviriaEntities context and disposes it before returning.
 */
namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.ServiceModel.Web;
    using ListViewData = IXTETOR.Customers.CustomersListViewData;

    /// <summary>
    /// The customer operations: what a customer owes (invoiced orders not yet paid, less the payments
    /// made against them, as the aged debtors report counts it), the customer list pages and the
    /// loyalty points.
    /// </summary>
    public partial class RenvaTraService
    {
        /// <summary>One unpaid invoiced order: its total with tax after its discounts, what was paid against it and when it falls due.</summary>
        public class OwedOrder
        {
            public int OrderNo;
            public decimal Total;
            public decimal Paid;
            public DateTime DueDate;
            /// <summary>
            /// Goes negative when more was paid than invoiced. A refund lowers Paid and so raises
            /// Owed: Total 120, 100 in and 10 out gives Paid 90 and Owed 30.
            /// </summary>
            public decimal Owed => Total - Paid;
        }

        /// <summary>The customer's (by CustomerNo, any of its rows) invoiced orders not yet paid.</summary>
        private static List<OwedOrder> UnpaidOrders(PelviriaEntities db, int? customerNo)
        {
            // This part runs as one server query and fetches only the order number, invoice date,
            // term days and the sale payments whose OurRef is the order number. An order without a
            // payment term gets 0 days. A null customerNo drops the customer filter, so every
            // customer's unpaid orders come back.
            var orders = db.Orders
                .Where(o => o.Invoiced == true && o.Paid != true && o.DateInvoiced != null && o.CustomerId != null)
                .Where(o => customerNo == null || o.Customer.CustomerNo == customerNo)
                .Select(o => new
                {
                    o.OrderNo,
                    o.DateInvoiced,
                    PaymentDays = (int?)o.PaymentTerm.PaymentDays ?? 0,
                    Payments = db.Payments.Where(p => p.OurRef == o.OrderNo && p.PaymentTypeId == (int)IXTETOR.Payments.PaymentType.Sale).Select(p => new { p.MoneyIn, p.MoneyOut })
                }).ToList();
            // Runs in memory on the loaded rows, because OrderTotaliser is an ordinary method
            // called once per order. Due date example: invoiced on the 1st with 30 payment days
            // falls due on the 31st.
            return orders.Select(o => new OwedOrder
            {
                OrderNo = o.OrderNo,
                Total = OrderTotaliser(db, o.OrderNo).GrossTotal(),
                Paid = o.Payments.AsEnumerable().Sum(p => (p.MoneyIn ?? 0.0m) - (p.MoneyOut ?? 0.0m)),
                DueDate = o.DateInvoiced.Value.AddDays(o.PaymentDays)
            }).ToList();
        }

        /// <summary>
        /// An overpaid order has a negative Owed and lowers the sum; an empty list gives 0.
        /// </summary>
        public static decimal Debt(IEnumerable<OwedOrder> orders) => orders.Sum(o => o.Owed);

        /// <summary>
        /// The due instant itself already counts as overdue, because the test is now &gt;= DueDate.
        /// </summary>
        public static decimal OverdueDebt(IEnumerable<OwedOrder> orders, DateTime now) => orders.Where(o => now >= o.DueDate).Sum(o => o.Owed);

        [WebGet]
        public int Customer_Count()
        {
            // Rows whose Active is null or false are not counted.
            using (var db = new PelviriaEntities())
                return db.Customers.Count(c => c.Active == true);
        }

        [WebGet]
        public decimal Customer_Debt(int CustomerNo)
        {
            using (var db = new PelviriaEntities())
                return Debt(UnpaidOrders(db, CustomerNo));
        }

        [WebGet]
        public decimal Customer_OverdueDebt(int CustomerNo)
        {
            using (var db = new PelviriaEntities())
                return OverdueDebt(UnpaidOrders(db, CustomerNo), DateTime.Now);
        }

        [WebGet]
        public bool Customer_InDebt(int CustomerNo) => Customer_Debt(CustomerNo) > 0;

        /// <summary>What the customer may still buy on account: the credit limit less the debt.</summary>
        [WebGet]
        public decimal Customer_CustomerBalance(int CustomerNo)
        {
            using (var db = new PelviriaEntities())
            {
                // An unknown or inactive customer, or a null credit limit, gives limit 0. The debt
                // is still computed whether or not the customer is active, so a debt of 250 then
                // yields -250.
                var limit = db.Customers.Where(c => c.CustomerNo == CustomerNo && c.Active == true).Select(c => c.CreditLimit).FirstOrDefault() ?? 0.0m;
                return limit - Debt(UnpaidOrders(db, CustomerNo));
            }
        }

        /// <summary>The payments made against the customer's unpaid invoiced orders (XML of List of Payments.PaymentsListView).</summary>
        [WebGet]
        public string Customer_UnPaidOrderPayments(int CustomerNo)
        {
            using (var db = new PelviriaEntities())
            {
                // The order numbers are cast to int? so Contains can compare them with the
                // nullable OurRef inside the server query.
                var orderNos = UnpaidOrders(db, CustomerNo).Select(o => (int?)o.OrderNo).ToList();
                // Only the needed columns and the account and method descriptions are fetched. The
                // null defaults are applied after ToList, in memory.
                var payments = db.Payments.Where(p => orderNos.Contains(p.OurRef) && p.PaymentTypeId == (int)IXTETOR.Payments.PaymentType.Sale).Select(p => new
                {
                    p.PaymentId, p.Reconciled, p.PaymentDate, p.OurRef, p.Comments, Account = p.PaymentAccount.Description,
                    p.MoneyIn, p.MoneyOut, p.TransactionRef, PaymentMethod = p.PaymentMethod.Description, p.UserId,
                    p.PaymentTypeId, p.PaymentAccountId, p.PaymentMethodId, p.ReconciledDate
                }).ToList();
                // Nulls become fixed defaults for the view: Reconciled false, OurRef 0, both money
                // fields 0 and the payment type 0.
                var list = payments.Select(p => new IXTETOR.Payments.PaymentsListView
                {
                    PaymentId = p.PaymentId, Reconciled = p.Reconciled ?? false, PaymentDate = p.PaymentDate, OurRef = p.OurRef ?? 0,
                    Comments = p.Comments, Account = p.Account, MoneyIn = p.MoneyIn ?? 0.0m, MoneyOut = p.MoneyOut ?? 0.0m,
                    TransactionRef = p.TransactionRef, PaymentMethod = p.PaymentMethod, UserId = p.UserId,
                    PaymentTypeId = p.PaymentTypeId ?? 0, PaymentAccountId = p.PaymentAccountId, PaymentMethodId = p.PaymentMethodId,
                    ReconciledDate = p.ReconciledDate
                }).ToList();
                return IXTETOR.Helpers.Serialise(list, typeof(List<IXTETOR.Payments.PaymentsListView>));
            }
        }

        /// <summary>The lines of the customer's unpaid invoiced orders (XML of List of Orders.OrderDetails.OrderDetailData).</summary>
        [WebGet]
        public string Customer_UnPaidOrderDetails(int CustomerNo)
        {
            using (var db = new PelviriaEntities())
            {
                var orderNos = UnpaidOrders(db, CustomerNo).Select(o => (int?)o.OrderNo).ToList();
                // Loads every line of the unpaid orders; with no unpaid orders the list is empty
                // and an empty list is serialised.
                var lines = db.OrderDetails.Where(od => orderNos.Contains(od.OrderNo)).ToList();
                // Each loaded entity is converted in memory by OrderDetailData.
                var list = lines.Select(OrderDetailData).ToList();
                return IXTETOR.Helpers.Serialise(list, typeof(List<IXTETOR.Orders.OrderDetails.OrderDetailData>));
            }
        }

        /// <summary>Every customer that owes something, for the bulk statements (XML of List of Customers.BulkStatements.ListView).</summary>
        [WebGet]
        public string Customer_BulkStatements()
        {
            using (var db = new PelviriaEntities())
            {
                // Uses the same order filter as UnpaidOrders. Several orders of one customer
                // number collapse to one entry through Distinct.
                var owed = db.Orders
                    .Where(o => o.Invoiced == true && o.Paid != true && o.DateInvoiced != null && o.CustomerId != null)
                    .Select(o => o.Customer.CustomerNo).Distinct().ToList();
                var list = new List<IXTETOR.Customers.BulkStatements.ListView>();
                // Orders whose customer has no CustomerNo produce a null here and are skipped.
                foreach (var no in owed.Where(n => n != null).Select(n => n.Value))
                {
                    // The debt is recomputed per customer through UnpaidOrders. A customer whose
                    // payments cover the invoices (debt 0 or below) gets no statement.
                    decimal debt = Debt(UnpaidOrders(db, no));
                    if (debt <= 0) continue;
                    // Inactive customers are skipped even when they owe money. When several active
                    // rows share the number, the first one returned supplies the name and email.
                    var c = db.Customers.Where(x => x.CustomerNo == no && x.Active == true).FirstOrDefault();
                    if (c == null) continue;
                    list.Add(new IXTETOR.Customers.BulkStatements.ListView
                    {
                        CustomerNo = no,
                        CustomerName = IXTETOR.Customers.FormatCustomerName(c.Title, c.Company, c.FirstName, c.Surname),
                        OutstandingBalance = debt,
                        EmailAddress = c.Email
                    });
                }
                // Sorted by the formatted name, not by customer number.
                return IXTETOR.Helpers.Serialise(list.OrderBy(l => l.CustomerName).ToList(), typeof(List<IXTETOR.Customers.BulkStatements.ListView>));
            }
        }

        [WebGet]
        public string Customers_SetCustomerRelationshipToActiveByCustomerId(int customerId)
        {
            using (var db = new PelviriaEntities())
            {
                var customer = db.Customers.Find(customerId);
                // Looks up the relationship row whose key is the configured active relationship
                // id.
                var active = db.CustomerRelationships.Find(IXTETOR.Config.Customers.ActiveRelationship);
                // If either row is missing, nothing changes. The reply is null in every case,
                // whether or not the change was made.
                if (customer == null || active == null) return null;
                customer.CustomerRelationshipId = active.CustomerRelationshipId;
                db.SaveChanges();
                return null;
            }
        }

        // ---- the customer list ----

        /// <summary>The active customers matching the search text and the relationship/type filters ("%" or empty: any), sorted by the list column SortColumn names.</summary>
        private static List<ListViewData> CustomerList(PelviriaEntities db, string SearchString, string RelationshipFilter, string TypeFilter, int SortColumn, int SortDirection)
        {
            var customers = db.Customers.Where(c => c.Active == true);
            // A bare "%" counts as no search, like empty or whitespace-only text.
            if (!string.IsNullOrWhiteSpace(SearchString) && SearchString != "%")
            {
                // Numeric text also matches the customer number exactly. For example, "42" finds
                // customer 42 as well as any field containing "42".
                int? number = int.TryParse(SearchString, out int n) ? n : (int?)null;
                customers = customers.Where(c => c.Company.Contains(SearchString) || c.FirstName.Contains(SearchString) || c.Surname.Contains(SearchString) ||
                                                 c.Postcode.Contains(SearchString) || c.Email.Contains(SearchString) || c.Address1.Contains(SearchString) ||
                                                 c.Town.Contains(SearchString) || c.WorkTel.Contains(SearchString) || c.HomeTel.Contains(SearchString) ||
                                                 c.MobileTel.Contains(SearchString) || (number != null && c.CustomerNo == number));
            }
            // Trimming strips "%" only at the ends, so "%Trade%" becomes "Trade" and must then
            // equal the relationship description exactly. Null, "" or "%" become empty and apply
            // no filter.
            string relationship = (RelationshipFilter ?? "").Trim('%');
            if (relationship.Length > 0) customers = customers.Where(c => c.CustomerRelationship.Description == relationship);
            string type = (TypeFilter ?? "").Trim('%');
            if (type.Length > 0) customers = customers.Where(c => c.CustomerType.Description == type);

            // The whole filtered list is materialised; sorting and paging then happen in memory.
            var rows = customers.Select(c => new ListViewData
            {
                CustomerId = c.CustomerId, CustomerNo = c.CustomerNo, Title = c.Title, FirstName = c.FirstName, Surname = c.Surname,
                Company = c.Company, Department = c.Department, JobTitle = c.JobTitle, WorkTel = c.WorkTel, HomeTel = c.HomeTel,
                MobileTel = c.MobileTel, OtherTel = c.OtherTel, Fax = c.Fax, Email = c.Email, Address1 = c.Address1, Address2 = c.Address2,
                Address3 = c.Address3, Town = c.Town, County = c.County, Postcode = c.Postcode, Country = c.Country,
                CustomerRelationship = c.CustomerRelationship.Description, CustomerType = c.CustomerType.Description,
                SubscribeToNewsletter = c.SubscribeToNewsletter, DelTitle = c.DelTitle, DelFirstname = c.DelFirstname, DelSurname = c.DelSurname,
                DelJobTitle = c.DelJobTitle, DelDepartment = c.DelDepartment, DelCompany = c.DelCompany, DelTelephone = c.DelTelephone,
                DelEmail = c.DelEmail, DelAddress1 = c.DelAddress1, DelAddress2 = c.DelAddress2, DelAddress3 = c.DelAddress3, DelTown = c.DelTown,
                DelCounty = c.DelCounty, DelPostcode = c.DelPostcode, DelCountry = c.DelCountry, PaymentTerms = c.PaymentTerm.Description,
                CreditLimit = c.CreditLimit, TradeAccount = c.TradeAccount, Notes = c.Notes, DiscountPercentage = c.DiscountPercentage, OnStop = c.OnStop
            }).ToList();

            // Customer number is the order used when the sort column names no property.
            return SortByColumn(db, rows, SortColumn, SortDirection, r => r.CustomerNo);
        }

        /// <summary>Sorts rows by the property the list column (ListViewColumns row SortColumn) names, or the one names maps its name
        /// to; SortDirection 1 is ascending (the lists' sdAsc). A column naming no property of the row leaves the rows in the fallback order.</summary>
        internal static List<T> SortByColumn<T, TKey>(PelviriaEntities db, List<T> rows, int SortColumn, int SortDirection, Func<T, TKey> fallback, IDictionary<string, string> names = null)
        {
            // An unknown column id gives a null name, and the rows then sort by the fallback key.
            string name = db.ListViewColumns.Where(c => c.ListViewColumnId == SortColumn).Select(c => c.Name).FirstOrDefault();
            // The optional names map translates a column name to a differently named property
            // before the reflection lookup.
            var property = name == null ? null : typeof(T).GetProperty(names != null && names.ContainsKey(name) ? names[name] : name);
            // Keys are boxed to object so the fallback and the reflected property can share one
            // sort call. They are compared through the default comparer.
            Func<T, object> key = property == null ? (Func<T, object>)(r => fallback(r)) : r => property.GetValue(r, null);
            // Any direction other than 1, including the 0 the count operation passes, sorts
            // descending.
            return (SortDirection == 1 ? rows.OrderBy(key) : rows.OrderByDescending(key)).ToList();
        }

        /// <summary>Rows StartIndex up to (not including) EndIndex of the sorted list, as JSON.</summary>
        [WebGet]
        public string Customers_VirtualListViewData(int StartIndex, int EndIndex, string SearchString, string RelationshipFilter, string TypeFilter, int SortColumn, int SortDirection)
        {
            using (var db = new PelviriaEntities())
            {
                // The page is taken from the full sorted list. Math.Max keeps the count
                // non-negative, so EndIndex 10 with StartIndex 20 gives an empty page.
                var page = CustomerList(db, SearchString, RelationshipFilter, TypeFilter, SortColumn, SortDirection)
                    .Skip(StartIndex).Take(Math.Max(0, EndIndex - StartIndex)).ToList();
                return IXTETOR.Helpers.SerialiseToJson(page);
            }
        }

        [WebGet]
        public int Customers_VirtualListViewDataCount(string SearchString, string RelationshipFilter, string TypeFilter)
        {
            using (var db = new PelviriaEntities())
                return CustomerList(db, SearchString, RelationshipFilter, TypeFilter, 0, 0).Count;
        }

        /// <summary>The customer's position in the sorted list, or -1 when the filters leave it out.</summary>
        [WebGet]
        public int Customers_VirtualListViewIndex(int CustomerId, string SearchString, string RelationshipFilter, string TypeFilter, int SortColumn, int SortDirection)
        {
            using (var db = new PelviriaEntities())
                return CustomerList(db, SearchString, RelationshipFilter, TypeFilter, SortColumn, SortDirection).FindIndex(r => r.CustomerId == CustomerId);
        }

        // ---- loyalty points ----

        /// <summary>The customer's points not yet redeemed on rows not yet expired, oldest expiry first.</summary>
        private static List<LoyaltyPoint> LivePoints(PelviriaEntities db, int customerNo)
        {
            // Now is read once, so every row is tested against the same instant.
            var now = DateTime.Now;
            // Rows with nothing left (Points not above Redeemed) or with an expiry at or before
            // now are excluded. Ordering by expiry makes Redeem draw from the soonest-expiring
            // rows first.
            return db.LoyaltyPoints.Where(p => p.CustomerNo == customerNo && p.ExpiryDate > now && p.Points > p.Redeemed)
                .OrderBy(p => p.ExpiryDate).ToList();
        }

        [WebGet]
        public decimal Discount_LoyaltyPoints(int CustomerNo)
        {
            using (var db = new PelviriaEntities())
                return (decimal)LivePoints(db, CustomerNo).Sum(p => p.Points - p.Redeemed);
        }

        /// <summary>The money value of the customer's points: points times the configured value of a point.</summary>
        [WebGet]
        public decimal Discount_LoyaltyPointsMoneyValue(int CustomerNo) => Discount_LoyaltyPoints(CustomerNo) * IXTETOR.Config.DiscountLoyaltyPointsEarnValue;

        /// <summary>Redeems the points from the rows that expire first.</summary>
        [WebGet]
        public string Discount_DeductLoyaltyPoints(int customerNo, decimal points)
        {
            using (var db = new PelviriaEntities())
            {
                // The amount is converted to double to match the point columns. Asking for more
                // than is live redeems everything available and drops the excess.
                Redeem(LivePoints(db, customerNo), (double)points);
                db.SaveChanges();
                return null;
            }
        }

        /// <summary>
        /// Rows are used in the order given. Example: rows with 30 and 50 left and a request for
        /// 40: the first row takes 30, the second takes 10 and keeps 40. Zero or negative points
        /// change nothing.
        /// </summary>
        public static void Redeem(IEnumerable<LoyaltyPoint> rows, double points)
        {
            foreach (var row in rows)
            {
                if (points <= 0) break;
                // The take never exceeds what the row has left, so Redeemed never passes Points.
                double take = Math.Min(points, row.Points - row.Redeemed);
                row.Redeemed += take;
                points -= take;
            }
        }

        /// <summary>
        /// The hidden loyalty discount lines (SKU -100) worth pointsMoneyValue gross: one per tax rate of the order's
        /// other lines, each taking that rate's share of the order's gross, priced ex tax at that rate. With saveToDatabase
        /// they replace the order's earlier loyalty lines. JSON of the lines (as List of OrderDetail).
        /// </summary>
        [WebGet]
        public string Discount_ApplyLoyaltyDiscountToOrder(int orderNo, decimal pointsMoneyValue, bool saveToDatabase)
        {
            using (var db = new PelviriaEntities())
            {
                // Earlier loyalty lines are left out, so reapplying the discount does not discount
                // the discount itself.
                var lines = db.OrderDetails.Where(od => od.OrderNo == orderNo && od.Sku != -100)
                    .Select(od => new { od.TaxId, od.TaxRate, od.UnitPrice, od.Qty }).ToList();
                // Lines are grouped by tax id and rate together; a null Qty counts as 0. Groups
                // whose gross is 0 are dropped and get no discount line.
                var byRate = lines.GroupBy(l => new { l.TaxId, l.TaxRate })
                    .Select(g => new { g.Key.TaxId, g.Key.TaxRate, Gross = g.Sum(l => IXTETOR.Maths.RoundedIncTaxPrice(l.UnitPrice, l.TaxRate, l.Qty ?? 0)) })
                    .Where(g => g.Gross != 0).ToList();
                decimal orderGross = byRate.Sum(g => g.Gross);
                var discounts = byRate.Select(g => new OrderDetail
                {
                    OrderNo = orderNo,
                    Sku = -100,
                    Qty = 1,
                    TaxId = g.TaxId,
                    TaxRate = g.TaxRate,
                    UnitPrice = -Math.Round(pointsMoneyValue * g.Gross / orderGross / (1 + (decimal)(g.TaxRate ?? 0) / 100), 4),
                    BuyPrice = 0,
                    Comments = "Loyalty points"
                }).ToList();
                // Without saving, the lines are only computed and returned, for example to preview
                // the discount.
                if (saveToDatabase)
                {
                    // The old loyalty lines are removed and the new ones added in the same
                    // SaveChanges.
                    db.OrderDetails.RemoveRange(db.OrderDetails.Where(od => od.OrderNo == orderNo && od.Sku == -100));
                    db.OrderDetails.AddRange(discounts);
                    db.SaveChanges();
                }
                return IXTETOR.Helpers.SerialiseToJson(discounts.Select(od => new
                {
                    od.OrderDetailsId, od.Sku, od.Qty, od.OrderNo, od.UnitPrice, od.Comments, od.BuyPrice, od.TaxRate, od.TaxId
                }).ToList());
            }
        }
    }
}
