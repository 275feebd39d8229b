/*
 * Fetches export data sets for products, customers, sales, purchases and combined transaction
 * listings from a remote data service and turns each reply into a list of typed rows. Every fetch
 * method follows the same path. It uses the caller's context or creates a tracking one, builds a
 * relative service URI with query parameters, and executes it expecting at most one string. It
 * returns null when no string comes back and otherwise deserialises the string into a list of a
 * nested row class. Any exception raised on that path is handed to Exceptions.TranslatedException,
 * and the exception it returns is thrown instead. The nested DateType enums supply the integer
 * codes sent in the DateType parameter, and the purchases mapping pairs purchase row property
 * names with column headings.
 */
using System;
using System.Collections.Generic;
using System.Data.Services.Client;
using System.Linq;
using System.Text.RegularExpressions;


namespace IXTETOR
{
    /// <summary>
    /// The nested static classes hold no fields, so calls share nothing except a context that a
    /// caller chooses to pass to several of them.
    /// </summary>
    public static class Export
    {
        public static class Products
        {
            /// <summary>
            /// IncludeDiscontinued has three states: true sends 1, false sends 0, and null leaves
            /// the parameter present but with an empty value. When the reply holds no string the
            /// result is null rather than an empty list, so callers must check for null.
            /// </summary>
            public static List<ListView> List(bool? IncludeDiscontinued, IXTETOR.db.PelviriaEntities ctx = null)
            {
                try
                {
                    // A context passed in is used as given and is not disposed here. Only when
                    // none is supplied is a new tracking context created, so a caller can run
                    // several exports on one context.
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking(600);

                    // The URI is relative, so the context resolves it against its own base
                    // address. Example: IncludeDiscontinued = true gives
                    // "Export_Products?IncludeDiscontinued=1", and null gives
                    // "Export_Products?IncludeDiscontinued=".
                    var RestSrvUri = new System.Uri("Export_Products" +
                    "?IncludeDiscontinued=" + (IncludeDiscontinued == null ? string.Empty : (IncludeDiscontinued.Value ? "1" : "0")), UriKind.Relative);
                    // SingleOrDefault yields null when the service returns no element and throws
                    // InvalidOperationException when it returns more than one; that exception is
                    // translated by the catch below.
                    string result = ctx.Execute<string>(RestSrvUri).SingleOrDefault();

                    if (result == null)
                        return null;

                    // Strips character references such as "&#39;" from the reply before
                    // deserialising. The characters they stood for are dropped, not decoded.
                    result = Regex.Replace(result, @"\&\#[a-zA-Z0-9]+\;", "");

                    // Deserialise returns an object; if that object is not a List<ListView>, the
                    // cast throws InvalidCastException, which also goes through the catch.
                    return (List<ListView>)IXTETOR.Helpers.Deserialise(result, typeof(List<ListView>));
                }
                catch (Exception ex)
                {
                    // Failures from context creation, the request, SingleOrDefault,
                    // deserialisation or the cast all leave this method as the exception
                    // TranslatedException returns.
                    throw Exceptions.TranslatedException(ex);
                }

            }

            /// <summary>
            /// Unlike the sales and purchase rows, product rows carry int, double, bool and
            /// nullable DateTime properties rather than strings throughout.
            /// </summary>
            public class ListView
            {
                public int SKU { get; set; }
                public string Description { get; set; }
                public string ManufacturerName { get; set; }
                public string Category { get; set; }
                public string Subcategory { get; set; }
                public string ManufacturerStockCode { get; set; }
                public string SupplierName { get; set; }
                public string SupplierStockCode { get; set; }
                public double Weight { get; set; }
                public int StockLevel { get; set; }
                public string EANCode { get; set; }
                public string OurStockCode { get; set; }
                public int ReorderQty { get; set; }
                /// <summary>
                /// These three dates are nullable, so a product row can have no value for them; the
                /// other value-type properties here cannot hold null.
                /// </summary>
                public DateTime? LastStockCheckDate { get; set; }
                public DateTime? PriceChangeDate { get; set; }
                public DateTime? DateAddedToPelviria { get; set; }
                public string Location { get; set; }
                public int MinStockLevel { get; set; }
                public bool ReorderWhenLow { get; set; }
                /// <summary>
                /// Prices, margins, markups, tax amounts and the tax rate are double in this class,
                /// whereas the customer money fields and the AllTransactionsView totals are
                /// decimal.
                /// </summary>
                public double CostPrice { get; set; }
                public double RetailMargin { get; set; }
                public double RetailMarkup { get; set; }
                public double RetailPrice { get; set; }
                public double RetailPriceIncTax { get; set; }
                public double RetailTaxAmount { get; set; }
                public string TaxCode { get; set; }
                public string TaxDescription { get; set; }
                public string TaxName { get; set; }
                public double TaxRate { get; set; }
                public double TradeMargin { get; set; }
                public double TradeMarkup { get; set; }
                public double TradePrice { get; set; }
                public double TradePriceIncTax { get; set; }
                public double TradeTaxAmount { get; set; }
                public bool Discontinued { get; set; }
                public string Comments { get; set; }
                public string ProductInfo { get; set; }
                public string Condition { get; set; }
                public string ConditionNotes { get; set; }
                public string Tags { get; set; }
            }
        }

        public static class Customers
        {
            /// <summary>
            /// Follows the same path as Products.List but sends no query parameters and does not
            /// strip character references from the reply before deserialising.
            /// </summary>
            public static List<ListView> List(IXTETOR.db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking(600);

                    // The customer export takes no filter, so the URI is just the operation name.
                    var RestSrvUri = new System.Uri("Export_Customers", UriKind.Relative);
                    string result = ctx.Execute<string>(RestSrvUri).SingleOrDefault();

                    if (result == null)
                        return null;

                    // A reply that deserialises to something other than List<ListView> makes the
                    // cast throw, and the catch below translates that exception.
                    return (List<ListView>)IXTETOR.Helpers.Deserialise(result, typeof(List<ListView>));
                }
                catch (Exception ex)
                {
                    // As in the other fetch methods, every failure in the try block is rethrown as
                    // the exception produced by TranslatedException.
                    throw Exceptions.TranslatedException(ex);
                }

            }

            /// <summary>
            /// CustomerNo is an int, CreditLimit and DiscountPercentage are decimal, and three
            /// flags are bool; all other customer properties are strings.
            /// </summary>
            public class ListView
            {
                public int CustomerNo { get; set; }
                public string Title { get; set; }
                public string FirstName { get; set; }
                public string Surname { get; set; }
                public string Company { get; set; }
                public string Department { get; set; }
                public string JobTitle { get; set; }
                public string WorkTel { get; set; }
                public string HomeTel { get; set; }
                public string MobileTel { get; set; }
                public string OtherTel { get; set; }
                public string Fax { get; set; }
                public string Email { get; set; }
                public string Address1 { get; set; }
                public string Address2 { get; set; }
                public string Address3 { get; set; }
                public string Town { get; set; }
                public string County { get; set; }
                public string Postcode { get; set; }
                public string Country { get; set; }
                public string CustomerRelationship { get; set; }
                public string CustomerType { get; set; }
                public bool SubscribeToNewsletter { get; set; }
                public string DelTitle { get; set; }
                public string DelFirstname { get; set; }
                public string DelSurname { get; set; }
                public string DelJobTitle { get; set; }
                public string DelDepartment { get; set; }
                public string DelCompany { get; set; }
                public string DelTelephone { get; set; }
                public string DelEmail { get; set; }
                public string DelAddress1 { get; set; }
                public string DelAddress2 { get; set; }
                public string DelAddress3 { get; set; }
                public string DelTown { get; set; }
                public string DelCounty { get; set; }
                public string DelPostcode { get; set; }
                public string DelCountry { get; set; }
                public string PaymentTerms { get; set; }
                public decimal CreditLimit { get; set; }
                public bool TradeAccount { get; set; }
                public string Notes { get; set; }
                public decimal DiscountPercentage { get; set; }
                public string ExtCustomerId { get; set; }
                public bool OnStop { get; set; }
            }
        }

        /// <summary>
        /// Declared directly in Export so that Sales.AllTransactions and Purchases.AllTransactions
        /// can both return lists of it. Money and date properties are nullable, SortOrder is the
        /// only non-nullable value, and the paid, invoiced and reconciled states are strings.
        /// </summary>
        public class AllTransactionsView
        {
            public string ID { get; set; }
            public DateTime? DateOrdered { get; set; }
            public string Type { get; set; }
            public string OurRef { get; set; }
            public string Description { get; set; }
            public string TransactionType { get; set; }
            public decimal? NetTotal { get; set; }
            public decimal? TaxTotal { get; set; }
            public decimal? GrossTotal { get; set; }
            public string PaidInFull { get; set; }
            public DateTime? DateInvoiced { get; set; }
            public DateTime? DatePaymentDue { get; set; }
            public string PaymentTerms { get; set; }
            public string SupplierRef { get; set; }
            public string SupplierInvoiceNo { get; set; }
            public string Status { get; set; }
            public string Invoiced { get; set; }
            public DateTime? DatePaidInFull { get; set; }
            public DateTime? PaymentDate { get; set; }
            /// <summary>
            /// Incoming and outgoing payment amounts sit in separate nullable properties, so a row
            /// can carry either one, both or neither.
            /// </summary>
            public decimal? PaymentIn { get; set; }
            public decimal? PaymentOut { get; set; }
            public decimal? PaymentTax { get; set; }
            public string PaymentMethod { get; set; }
            public string PaymentAccount { get; set; }
            public string PaymentTransactionRef { get; set; }
            public string PaymentReconciled { get; set; }
            public string PaymentComments { get; set; }
            public int SortOrder { get; set; }
            public string PaymentDescription { get; set; }
            public string PaymentOurRef { get; set; }
            public string PaymentTransactionType { get; set; }
            public string TransactionTypeId { get; set; }
            public string PaymentId { get; set; }
        }

        public static class Sales
        {
            /// <summary>
            /// Paid follows the same three-state rule as IncludeDiscontinued in Products.List.
            /// DateType is sent as its integer value and exportCancelled as 1 or 0. Example: Paid =
            /// false, DateType.DatePaid and exportCancelled = true give
            /// "Export_Sales?Paid=0&amp;StartDate=…&amp;EndDate=…&amp;DateType=4&amp;exportCancelled=1".
            /// </summary>
            public static List<ListView> List(bool? Paid, DateTime StartDate, DateTime EndDate, DateType DateType, bool exportCancelled, IXTETOR.db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking(600);

                    // Each date is written as an OData datetime literal with second precision.
                    // Fractional seconds are dropped, and the DateTime Kind or offset is not
                    // encoded.
                    var RestSrvUri = new System.Uri("Export_Sales" +
                    "?Paid=" + (Paid == null ? string.Empty : (Paid.Value ? "1" : "0")) +
                    "&StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'" +
                    "&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'" +
                    "&DateType=" + ((int)DateType).ToString() +
                    "&exportCancelled=" + (exportCancelled ? "1" : "0"), UriKind.Relative);
                    // The sales export takes the same at-most-one-string reply as the other fetch
                    // methods: none gives null, and more than one makes SingleOrDefault throw.
                    string result = ctx.Execute<string>(RestSrvUri).SingleOrDefault();

                    if (result == null)
                        return null;
                    
                    // No character references are stripped here, unlike the product export, so the
                    // reply text goes to Deserialise exactly as received.
                    return (List<ListView>)IXTETOR.Helpers.Deserialise(result, typeof(List<ListView>));
                }
                catch (Exception ex)
                {
                    // Whatever fails in building the URI, executing it or converting the reply is
                    // rethrown as the exception that TranslatedException returns.
                    throw Exceptions.TranslatedException(ex);
                }

            }

            /// <summary>
            /// Every column, including dates and money, is a string, so no date or number
            /// conversion happens in this class. Code that sorts or totals these rows must parse
            /// the values itself.
            /// </summary>
            public class ListView
            {
                public string OrderNo { get; set; }
                public string DateRaised { get; set; }
                public string DateOrdered { get; set; }
                public string DateInvoiced { get; set; }
                public string DatePaid { get; set; }
                public string CustomerName { get; set; }
                public string CustomerNo { get; set; }
                public string CustomerType { get; set; }
                public string Comments { get; set; }
                public string OrderType { get; set; }
                public string OrderStatus { get; set; }
                public string Invoiced { get; set; }
                public string Paid { get; set; }
                public string TradeSale { get; set; }
                public string PaymentTerms { get; set; }
                public string Net { get; set; }
                public string Tax { get; set; }
                public string Total { get; set; }
            }

            /// <summary>
            /// Also all strings. It adds Description and OrderTypeId and has no DateRaised,
            /// CustomerName, CustomerType, Comments or TradeSale columns compared with ListView.
            /// </summary>
            public class AllTransactionsListView
            {
                public string OrderNo { get; set; }
                public string DateOrdered { get; set; }
                public string DateInvoiced { get; set; }
                public string DatePaid { get; set; }
                public string Description { get; set; }
                public string CustomerNo { get; set; }
                public string OrderType { get; set; }
                public string OrderTypeId { get; set; }
                public string OrderStatus { get; set; }
                public string Invoiced { get; set; }
                public string Paid { get; set; }
                public string PaymentTerms { get; set; }
                public string Net { get; set; }
                public string Tax { get; set; }
                public string Total { get; set; }
            }
            
            /// <summary>
            /// Filters only by the date range; there is no Paid, DateType or cancelled parameter.
            /// It returns the shared AllTransactionsView rows rather than a sales-specific class.
            /// </summary>
            public static List<AllTransactionsView> AllTransactions(DateTime StartDate, DateTime EndDate, IXTETOR.db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking(600);

                    // Dates are formatted the same way as in List, to whole seconds and with no
                    // time zone.
                    var RestSrvUri = new System.Uri("Export_Sales_AllTransactions" +
                    "?&StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'" +
                    "&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative);
                    string result = ctx.Execute<string>(RestSrvUri).SingleOrDefault();

                    if (result == null)
                        return null;

                    // The reply is deserialised into the shared AllTransactionsView rows, and a
                    // reply of any other type makes the cast throw.
                    return (List<AllTransactionsView>)IXTETOR.Helpers.Deserialise(result, typeof(List<AllTransactionsView>));
                }
                catch (Exception ex)
                {
                    // Failures are rethrown through TranslatedException, as in the other fetch
                    // methods.
                    throw Exceptions.TranslatedException(ex);
                }

            }

            /// <summary>
            /// These integer values are what List sends in the DateType parameter, so renumbering a
            /// member changes the request. The same number means different dates in the sales and
            /// purchase enums: 3 is DateInvoiced here but DateReceived in Purchases.DateType.
            /// </summary>
            public enum DateType
            {
                DatePlaced = 1,
                DateOrdered = 2,
                DateInvoiced = 3,
                DatePaid = 4
            }
        }

        public static class Purchases
        {
            /// <summary>
            /// Pairs property names of the purchase row class with column headings. A new list is
            /// built on every read, so the Tax heading picks up the current
            /// Config.Finance.RegionCurrencyTaxName each time.
            /// </summary>
            public static List<KeyValuePair<string, string>> HumanReadableExportPurchaseListMapping
            {
                get
                {
                    // Returned as a List rather than a dictionary, so callers get the entries in
                    // the order written here.
                    return new List<KeyValuePair<string, string>>()
                    {
                        new KeyValuePair<string, string>("PurchaseNo", "Purchase No"),
                        new KeyValuePair<string, string>("DateCreated", "Date Created"),
                        new KeyValuePair<string, string>("DateOrdered", "Date Ordered"),
                        new KeyValuePair<string, string>("DateReceived", "Date Received"),
                        new KeyValuePair<string, string>("DateInvoiced", "Date Invoiced"),
                        new KeyValuePair<string, string>("DateRequired", "Date Required"),
                        new KeyValuePair<string, string>("DateExpected", "Date Expected"),
                        new KeyValuePair<string, string>("DatePaymentDue", "Date Payment Due"),
                        new KeyValuePair<string, string>("DatePaid", "Date Paid"),
                        new KeyValuePair<string, string>("Paid", "Paid"),
                        new KeyValuePair<string, string>("Comments", "Comments"),
                        new KeyValuePair<string, string>("DateExpected", "Date Expected"),
                        new KeyValuePair<string, string>("PurchaseStatus", "Status"),
                        new KeyValuePair<string, string>("Supplier", "Supplier"),
                        new KeyValuePair<string, string>("SupplierInvoiceNo", "Supplier Invoice No"),
                        new KeyValuePair<string, string>("PurchaseType", "Purchase Type"),
                        new KeyValuePair<string, string>("Net", "Net"),
                        new KeyValuePair<string, string>("Tax", IXTETOR.Config.Finance.RegionCurrencyTaxName),
                        new KeyValuePair<string, string>("Total", "Total")
                    };
                }
            }

            /// <summary>
            /// This method works like Sales.List but calls Export_Purchases and takes the purchase
            /// DateType enum. Example: DateType.DatePaymentDue sends "&amp;DateType=7", and a null
            /// Paid sends "?Paid=".
            /// </summary>
            public static List<ListView> List(bool? Paid, DateTime StartDate, DateTime EndDate, DateType DateType, bool exportCancelled, IXTETOR.db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking(600);

                    // The query string is built in the same order and format as the sales export:
                    // Paid, two datetime literals, the DateType integer and the cancelled flag.
                    var RestSrvUri = new System.Uri("Export_Purchases" +
                    "?Paid=" + (Paid == null ? string.Empty : (Paid.Value ? "1" : "0")) +
                    "&StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'" +
                    "&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'" +
                    "&DateType=" + ((int)DateType).ToString() +
                    "&exportCancelled=" + (exportCancelled ? "1" : "0"), UriKind.Relative);
                    // At most one string is expected back; SingleOrDefault returns null for none
                    // and throws for more than one.
                    string result = ctx.Execute<string>(RestSrvUri).SingleOrDefault();

                    if (result == null)
                        return null;

                    // The reply is cast to the purchase row list, and a mismatch throws inside the
                    // try block.
                    return (List<ListView>)IXTETOR.Helpers.Deserialise(result, typeof(List<ListView>));
                }
                catch (Exception ex)
                {
                    // Every failure above is rethrown as the exception TranslatedException
                    // returns.
                    throw Exceptions.TranslatedException(ex);
                }

            }

            /// <summary>
            /// All columns are strings, as in the sales rows, so dates and amounts are not parsed
            /// here.
            /// </summary>
            public class ListView
            {
                public string PurchaseNo { get; set; }
                public string DateCreated { get; set; }
                public string DateOrdered { get; set; }
                public string DateReceived { get; set; }
                public string DateInvoiced { get; set; }
                public string DateRequired { get; set; }
                public string DateExpected { get; set; }
                public string DatePaymentDue { get; set; }
                public string DatePaid { get; set; }
                public string Paid { get; set; }
                public string Comments { get; set; }
                public string PurchaseStatus { get; set; }
                public string Supplier { get; set; }
                public string SupplierInvoiceNo { get; set; }
                public string PurchaseType { get; set; }
                public string PaymentTerms { get; set; }
                public string Net { get; set; }
                public string Tax { get; set; }
                public string Total { get; set; }
            }
            
            /// <summary>
            /// Also all strings. It replaces Comments and PurchaseStatus with Description and
            /// Status.
            /// </summary>
            public class AllTransactionsListView
            {
                public string PurchaseNo { get; set; }
                public string DateCreated { get; set; }
                public string DateOrdered { get; set; }
                public string DateReceived { get; set; }
                public string DateInvoiced { get; set; }
                public string DateRequired { get; set; }
                public string DateExpected { get; set; }
                public string DatePaymentDue { get; set; }
                public string DatePaid { get; set; }
                public string Paid { get; set; }
                public string Description { get; set; }
                public string Status { get; set; }
                public string Supplier { get; set; }
                public string SupplierInvoiceNo { get; set; }
                public string PurchaseType { get; set; }
                public string PaymentTerms { get; set; }
                public string Net { get; set; }
                public string Tax { get; set; }
                public string Total { get; set; }
            }
            
            /// <summary>
            /// Mirrors Sales.AllTransactions against the purchases operation and returns the same
            /// shared AllTransactionsView rows.
            /// </summary>
            public static List<AllTransactionsView> AllTransactions(DateTime StartDate, DateTime EndDate, IXTETOR.db.PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking(600);

                    // Only the two date literals are sent, formatted to whole seconds.
                    var RestSrvUri = new System.Uri("Export_Purchases_AllTransactions" +
                    "?&StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'" +
                    "&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative);
                    string result = ctx.Execute<string>(RestSrvUri).SingleOrDefault();

                    if (result == null)
                        return null;

                    // As in the sales version, the cast to List<AllTransactionsView> throws if
                    // Deserialise returns another type.
                    return (List<AllTransactionsView>)IXTETOR.Helpers.Deserialise(result, typeof(List<AllTransactionsView>));
                }
                catch (Exception ex)
                {
                    // Failures are rethrown through TranslatedException.
                    throw Exceptions.TranslatedException(ex);
                }

            }

            /// <summary>
            /// These are the integer codes sent by Purchases.List. They run from 1 to 8 and do not
            /// line up with Sales.DateType beyond DateOrdered being 2 in both.
            /// </summary>
            public enum DateType
            {
                DateCreated = 1,
                DateOrdered = 2,
                DateReceived = 3,
                DateInvoiced = 4,
                DateRequired = 5,
                DateExpected = 6,
                DatePaymentDue = 7,
                DatePaid = 8
            }
        }
    }
}
