/*
 * Fetches reports and dashboard data from a remote data service through a PelviriaEntities
 * context. Every method builds a relative URI that names a service operation, runs it with the
 * context's Execute, takes the single result with SingleOrDefault, and passes any exception
 * through Exceptions.TranslatedException before rethrowing. Each nested report class offers the
 * same operation in three forms: HTML and XML as strings and PDF as a byte array. Date-range
 * reports add StartDate and EndDate to the query string. Dashboard and SalesChart also turn the
 * returned string into lists of view objects. Callers may pass a context or let each method get
 * one from RenvaTraConnector.ContextWithTracking, and nothing is kept between calls.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.Services.Client;
using IXTETOR.db;
using System.Net.Http;
using System.Net.Http.Headers;
using Newtonsoft.Json;

namespace IXTETOR
{
    /// <summary>
    /// Static holder with no fields, so calls are independent and can be made in any order. Each
    /// one gets its context either from the caller or fresh from RenvaTraConnector.
    /// </summary>
    public static class Reports
    {
         /// <summary>
         /// Members take implicit values from 0 (Generic) to 21 (ProductsNeededBySupplier), 22 in
         /// all. Where the numbers are stored or compared, adding a member anywhere but the end
         /// shifts every later value.
         /// </summary>
         public enum ReportTypeLookup{Generic,
                AgedDebtors,
                AgedCreditors,
                /// <summary>
                /// Value 3. Unlike most members, it shares its name with no nested report class in
                /// Reports.
                /// </summary>
                EndOfDayZ,
                PaymentsReceived,
                PaymentsReceivedByTill,
                PaymentsReceivedByCustomer,
                Purchases,
                Sales,
                SalesByProductCategory,
                SalesBySupplier,
                TradeSales,
                ProfitAndLoss,
                StockTake,
                TotalValueOfStock,
                RetailPriceList,
                TradePriceList,
                ActiveJobsList,
                ProductsNeededForStock,
                ProductsNeededForOrders,
                LoyaltyPoints,
                /// <summary>
                /// Last member, value 21. Appending after it keeps every existing number unchanged.
                /// </summary>
                ProductsNeededBySupplier
            };

         /// <summary>
         /// HTML is 0 and XML is 1. They match the names of the two string-returning methods that
         /// each nested report class exposes.
         /// </summary>
         public enum StringFormats { HTML, XML };
         /// <summary>
         /// Single member, PDF = 0, matching the byte-array method each report class exposes.
         /// </summary>
         public enum ByteArrayFormats { PDF };

        #region DashboardList
        /// <summary>
        /// Row type that Dashboard deserialises its result into. It holds only auto-properties,
        /// with no validation or defaults beyond those of the CLR types.
        /// </summary>
        public class DashboardListView
        {
            public int OrderNo { get; set; }
            public DateTime DatePlaced { get; set; }
            /// <summary>
            /// Status arrives as free text, so this code places no limit on the set of values.
            /// </summary>
            public String OrderStatus { get; set; }
            public String CustomerName { get; set; }
            public DateTime DueDate { get; set; }
            /// <summary>
            /// Non-nullable bool, so a row without a value gets false if the deserialiser leaves it
            /// unset.
            /// </summary>
            public bool Scheduled { get; set; }
        }

       /// <summary>
       /// Returns the dashboard rows, or null when the service returns no value or the result is
       /// not a List&lt;DashboardListView&gt;. With a caller-supplied ctx, the method uses it as
       /// given and neither stores nor replaces it.
       /// </summary>
       public static List<DashboardListView> Dashboard(PelviriaEntities ctx = null)
       {
           try
           {
               // Called with no argument here, whereas every nested report class passes 600.
               // Dashboard, FirstOrderDate and SalesChart therefore get their context through the
               // parameterless overload.
               if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
               // Execute resolves the relative URI against the context and runs the operation.
               // SingleOrDefault returns null on an empty result and throws when more than one
               // value comes back, and the catch below turns that into a translated exception.
               var json = ctx.Execute<String>(new Uri("Report_Dashboard", UriKind.Relative)).SingleOrDefault();
               // Guards Helpers.Deserialise from a null input. An empty result and a null value
               // both end up as a null return.
               if (json == null) return null;
               // The 'as' cast yields null instead of throwing when Deserialise returns some other
               // type, so callers must treat null as "no data" in both cases.
               return Helpers.Deserialise(json, typeof(List<DashboardListView>)) as List<DashboardListView>;
           }
           catch (Exception e)
           {
               // Any failure, from building the context to deserialising, leaves the method only
               // through this rethrow, so callers see the translated exception type.
               throw Exceptions.TranslatedException(e);
           }
       }
        #endregion
      
        /// <summary>
        /// Returns the value of Report_FirstOrderDate as a nullable DateTime. It is null when the
        /// operation yields no row or a null value, and there is no deserialisation step.
        /// </summary>
        public static DateTime? FirstOrderDate(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // Execute is typed to DateTime? directly, so the service must return a single
                // primitive date value. More than one value makes SingleOrDefault throw, and that
                // error is translated below.
                var val = ctx.Execute<DateTime?>(new Uri("Report_FirstOrderDate", UriKind.Relative)).SingleOrDefault();
                return val;
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        #region SalesChart

        /// <summary>
        /// Row type for SalesChart. Each entry carries one order date, an order type string and an
        /// ex-tax amount, which callers can group by date or type.
        /// </summary>
        public class SalesChartView
        {
            public DateTime DateOrdered { get; set; }
            public string OrderType { get; set; }
            /// <summary>
            /// Decimal, so amounts are summed without binary floating-point rounding once
            /// deserialised.
            /// </summary>
            public decimal ExTaxPrice { get; set; }
        }

        /// <summary>
        /// Returns chart rows for the date range, or null when the service returns nothing or the
        /// result is not a List&lt;SalesChartView&gt;. The method does not check that StartDate is
        /// before EndDate.
        /// </summary>
        public static List<SalesChartView> SalesChart(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // Both dates are written as OData datetime literals of the form
                // datetime'yyyy-MM-ddTHH:mm:ss' and concatenated straight into the query.
                // Fractional seconds and DateTime.Kind are not written, so 23:59:59.900 is sent as
                // 23:59:59 and UTC and local times look the same to the service.
                var json = ctx.Execute<String>(new Uri("Report_SalesChart?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                // Same null guard as Dashboard. The service returning no value is not treated as
                // an error.
                if (json == null) return null;
                return Helpers.Deserialise(json, typeof(List<SalesChartView>)) as List<SalesChartView>;
            }
            catch (Exception e)
            {
                // Exceptions raised while formatting the URI, executing or deserialising all pass
                // through this single rethrow.
                throw Exceptions.TranslatedException(e);
            }
        }

        #endregion

        #region ProductsNeededBySupplier

        /// <summary>
        /// Report filtered by one supplier. The three methods differ only in the _HTML, _XML or
        /// _PDF suffix of the operation name and in the result type; all three send the same
        /// supplierId query parameter.
        /// </summary>
        public static class ProductsNeededBySupplier
        {
            /// <summary>
            /// Returns the HTML string for supplierId, or null when the operation returns nothing.
            /// The id goes to the service unchecked, so zero or negative ids are sent as they are.
            /// </summary>
            public static String HTML(Int32 supplierId, PelviriaEntities ctx = null)
            {
                try
                {
                    // Every report method passes 600 to ContextWithTracking. Dashboard,
                    // FirstOrderDate and SalesChart call it without an argument.
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // String.Format inserts the integer as text. For supplierId 42 the URI is
                    // Report_ProductsNeededBySupplier_HTML?supplierId=42, and for -3 it is
                    // ...?supplierId=-3.
                    return ctx.Execute<String>(new Uri(String.Format("Report_ProductsNeededBySupplier_HTML?supplierId={0}", supplierId), UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    // Includes the InvalidOperationException that SingleOrDefault throws if the
                    // operation returns more than one string.
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// Same query as HTML but against the _XML operation. The XML comes back as one string,
            /// not as parsed XML.
            /// </summary>
            public static String XML(Int32 supplierId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri(String.Format("Report_ProductsNeededBySupplier_XML?supplierId={0}", supplierId), UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// Returns the PDF as raw bytes from the _PDF operation, or null when there is no
            /// result. Callers must write or display the bytes themselves.
            /// </summary>
            public static Byte[] PDF(Int32 supplierId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // Execute is typed to Byte[], so the whole document is taken as one value, not
                    // as a sequence of chunks.
                    return ctx.Execute<Byte[]>(new Uri(String.Format("Report_ProductsNeededBySupplier_PDF?supplierId={0}", supplierId), UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }  

        #endregion

        #region ProductsNeededForOrders

        /// <summary>
        /// Report without parameters. Each method sends the bare operation name with no query
        /// string, so repeated calls send identical requests.
        /// </summary>
        public static class ProductsNeededForOrders
        {
            /// <summary>
            /// Returns the HTML from Report_ProductsNeededForOrders_HTML, or null when nothing is
            /// returned.
            /// </summary>
            public static String HTML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_ProductsNeededForOrders_HTML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form of the same report, returned unparsed as a string.
            /// </summary>
            public static String XML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_ProductsNeededForOrders_XML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form, returned as a byte array or null when the operation returns nothing.
            /// </summary>
            public static Byte[] PDF(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // A supplied ctx is used as it is; only a null ctx leads to a new context from
                    // the connector.
                    return ctx.Execute<Byte[]>(new Uri("Report_ProductsNeededForOrders_PDF", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region LoyaltyPoints

        /// <summary>
        /// Loyalty points report in three formats, with no filter arguments. Every method builds a
        /// fixed relative URI with no query string.
        /// </summary>
        public static class LoyaltyPoints
        {
            /// <summary>
            /// Returns the HTML string, or null when the service returns no value.
            /// </summary>
            public static String HTML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // SingleOrDefault means one value is expected. A second value causes an
                    // exception, which the catch translates.
                    return ctx.Execute<String>(new Uri("Report_LoyaltyPoints_HTML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form. The caller receives the raw string.
            /// </summary>
            public static String XML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_LoyaltyPoints_XML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form. The byte array is returned exactly as Execute produced it.
            /// </summary>
            public static Byte[] PDF(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_LoyaltyPoints_PDF", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion


        #region ProductsNeededForStock

        /// <summary>
        /// Parameterless report whose three methods call the Report_ProductsNeededForStock_*
        /// operations.
        /// </summary>
        public static class ProductsNeededForStock
        {
            /// <summary>
            /// Returns HTML, or null when there is no result.
            /// </summary>
            public static String HTML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_ProductsNeededForStock_HTML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML string form of the same report.
            /// </summary>
            public static String XML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_ProductsNeededForStock_XML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF bytes of the same report, or null.
            /// </summary>
            public static Byte[] PDF(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // Typed to Byte[], so a single binary value is expected back.
                    return ctx.Execute<Byte[]>(new Uri("Report_ProductsNeededForStock_PDF", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region ActiveJobsList

        /// <summary>
        /// Active jobs report. It takes no arguments and sends fixed URIs for each of the three
        /// formats.
        /// </summary>
        public static class ActiveJobsList
        {
            /// <summary>
            /// Returns the HTML string, or null when the operation returns nothing.
            /// </summary>
            public static String HTML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_ActiveJobsList_HTML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form, returned unparsed.
            /// </summary>
            public static String XML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_ActiveJobsList_XML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form as bytes, or null.
            /// </summary>
            public static Byte[] PDF(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // A caller can pass one ctx to all three methods and so reuse a single context
                    // instead of creating one per call.
                    return ctx.Execute<Byte[]>(new Uri("Report_ActiveJobsList_PDF", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region AgedCreditors

        /// <summary>
        /// Aged creditors report without parameters. The three methods differ only in operation
        /// suffix and result type.
        /// </summary>
        public static class AgedCreditors
        {
            /// <summary>
            /// Returns HTML, or null when there is no value.
            /// </summary>
            public static String HTML( PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_AgedCreditors_HTML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML string form.
            /// </summary>
            public static String XML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_AgedCreditors_XML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF bytes, or null when the operation returns nothing.
            /// </summary>
            public static Byte[] PDF(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_AgedCreditors_PDF", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region AgedDebtors

        /// <summary>
        /// Aged debtors report without parameters, calling the Report_AgedDebtors_* operations.
        /// </summary>
        public static class AgedDebtors
        {
            /// <summary>
            /// Returns HTML from the _HTML operation, or null.
            /// </summary>
            public static String HTML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_AgedDebtors_HTML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML string form.
            /// </summary>
            public static String XML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_AgedDebtors_XML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF byte array form.
            /// </summary>
            public static Byte[] PDF(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // Any failure here, including more than one returned value, leaves through the
                    // translated exception below.
                    return ctx.Execute<Byte[]>(new Uri("Report_AgedDebtors_PDF", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        } 

        #endregion


        #region PaymentsReceived

        /// <summary>
        /// Payments received over a date range. All three methods send StartDate and EndDate in the
        /// same datetime'...' literal form that SalesChart uses.
        /// </summary>
        public static class PaymentsReceived
        {
            /// <summary>
            /// Returns HTML for the range, or null. The method does not check that StartDate is not
            /// after EndDate, so a reversed range goes to the service unchanged.
            /// </summary>
            public static String HTML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // The dates are written with the custom format yyyy-MM-ddTHH:mm:ss, so
                    // sub-second parts are not sent. A range ending at 23:59:59.999 reaches the
                    // service as 23:59:59.
                    return ctx.Execute<String>(new Uri("Report_PaymentsReceived_HTML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form for the same range, returned as a string.
            /// </summary>
            public static String XML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_PaymentsReceived_XML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form for the same range, returned as bytes or null.
            /// </summary>
            public static Byte[] PDF(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_PaymentsReceived_PDF?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region PaymentsReceivedByCustomer

        /// <summary>
        /// Payments received by customer over a date range. The parameters and URI layout are the
        /// same as in PaymentsReceived; only the operation name differs.
        /// </summary>
        public static class PaymentsReceivedByCustomer
        {
            /// <summary>
            /// Returns HTML for the range, or null when there is no value.
            /// </summary>
            public static String HTML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_PaymentsReceivedByCustomer_HTML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form for the range.
            /// </summary>
            public static String XML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_PaymentsReceivedByCustomer_XML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form for the range.
            /// </summary>
            public static Byte[] PDF(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // The query string is built by plain concatenation. The formatted dates hold
                    // only digits and the separators of the format, so nothing else is escaped.
                    return ctx.Execute<Byte[]>(new Uri("Report_PaymentsReceivedByCustomer_PDF?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region PaymentsReceivedByTill

        /// <summary>
        /// Payments received by till over a date range, using the Report_PaymentsReceivedByTill_*
        /// operations.
        /// </summary>
        public static class PaymentsReceivedByTill
        {
            /// <summary>
            /// Returns HTML for the range, or null.
            /// </summary>
            public static String HTML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_PaymentsReceivedByTill_HTML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form for the range.
            /// </summary>
            public static String XML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_PaymentsReceivedByTill_XML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form for the range.
            /// </summary>
            public static Byte[] PDF(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_PaymentsReceivedByTill_PDF?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region ProfitAndLoss

        /// <summary>
        /// Profit and loss over a date range, in the three formats, with the same StartDate and
        /// EndDate encoding as the other range reports.
        /// </summary>
        public static class ProfitAndLoss
        {
            /// <summary>
            /// Returns HTML for the range, or null when the service returns nothing.
            /// </summary>
            public static String HTML( DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_ProfitAndLoss_HTML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form for the range.
            /// </summary>
            public static String XML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_ProfitAndLoss_XML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form for the range.
            /// </summary>
            public static Byte[] PDF(DateTime StartDate, DateTime EndDate,  PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // DateTime.Kind is not part of the format, so a UTC and a local value with the
                    // same clock reading produce the same URI.
                    return ctx.Execute<Byte[]>(new Uri("Report_ProfitAndLoss_PDF?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region Purchases

        /// <summary>
        /// Purchases over a date range, calling Report_Purchases_* with StartDate and EndDate.
        /// </summary>
        public static class Purchases
        {
            /// <summary>
            /// Returns HTML for the range, or null.
            /// </summary>
            public static String HTML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_Purchases_HTML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form for the range.
            /// </summary>
            public static String XML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_Purchases_XML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form for the range.
            /// </summary>
            public static Byte[] PDF(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_Purchases_PDF?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region RetailPriceList

        /// <summary>
        /// Retail price list. It calls the Report_PriceList_* operations with no query string,
        /// whereas TradePriceList adds UseTradeMargins=true to the same operations.
        /// </summary>
        public static class RetailPriceList
        {
            /// <summary>
            /// Returns HTML for the retail list, or null.
            /// </summary>
            public static String HTML( PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // The operation name is PriceList, not RetailPriceList. Leaving out
                    // UseTradeMargins is what makes this the retail variant.
                    return ctx.Execute<String>(new Uri("Report_PriceList_HTML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form of the retail list.
            /// </summary>
            public static String XML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_PriceList_XML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form of the retail list.
            /// </summary>
            public static Byte[] PDF(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_PriceList_PDF", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region Sales

        /// <summary>
        /// Sales over a date range, calling Report_Sales_* with StartDate and EndDate.
        /// </summary>
        public static class Sales
        {
            /// <summary>
            /// Returns HTML for the range, or null.
            /// </summary>
            public static String HTML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_Sales_HTML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form for the range.
            /// </summary>
            public static String XML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_Sales_XML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form for the range.
            /// </summary>
            public static Byte[] PDF(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_Sales_PDF?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region SalesByProductCategory

        /// <summary>
        /// Sales grouped by product category over a date range, with the same two-date query
        /// layout.
        /// </summary>
        public static class SalesByProductCategory
        {
            /// <summary>
            /// Returns HTML for the range, or null.
            /// </summary>
            public static String HTML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_SalesByProductCategory_HTML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form for the range.
            /// </summary>
            public static String XML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_SalesByProductCategory_XML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form for the range.
            /// </summary>
            public static Byte[] PDF(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_SalesByProductCategory_PDF?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region SalesBySupplier

        /// <summary>
        /// Sales by supplier over a date range. Unlike ProductsNeededBySupplier it takes no
        /// supplier id and sends only the two dates.
        /// </summary>
        public static class SalesBySupplier
        {
            /// <summary>
            /// Returns HTML for the range, or null.
            /// </summary>
            public static String HTML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_SalesBySupplier_HTML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form for the range.
            /// </summary>
            public static String XML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_SalesBySupplier_XML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form for the range.
            /// </summary>
            public static Byte[] PDF(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_SalesBySupplier_PDF?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region StockTake

        /// <summary>
        /// Stock take report without parameters, calling the Report_StockTake_* operations.
        /// </summary>
        public static class StockTake
        {
            /// <summary>
            /// Returns HTML, or null when the service returns nothing.
            /// </summary>
            public static String HTML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_StockTake_HTML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML string form.
            /// </summary>
            public static String XML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_StockTake_XML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF bytes, or null.
            /// </summary>
            public static Byte[] PDF(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_StockTake_PDF", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region TotalValueOfStock

        /// <summary>
        /// Total stock value report without parameters, in the three formats.
        /// </summary>
        public static class TotalValueOfStock
        {
            /// <summary>
            /// Returns HTML, or null.
            /// </summary>
            public static String HTML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_TotalValueOfStock_HTML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML string form.
            /// </summary>
            public static String XML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_TotalValueOfStock_XML", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF bytes, or null.
            /// </summary>
            public static Byte[] PDF(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_TotalValueOfStock_PDF", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region TradePriceList

        /// <summary>
        /// Trade price list. It calls the same Report_PriceList_* operations as RetailPriceList and
        /// sets UseTradeMargins=true in the query string.
        /// </summary>
        public static class TradePriceList
        {
            /// <summary>
            /// Returns HTML for the trade list, or null.
            /// </summary>
            public static String HTML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // The literal true is the only difference from the retail request. Dropping
                    // the query string would return the retail list instead.
                    return ctx.Execute<String>(new Uri("Report_PriceList_HTML?UseTradeMargins=true", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form of the trade list, sent with the same UseTradeMargins flag.
            /// </summary>
            public static String XML(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_PriceList_XML?UseTradeMargins=true", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form of the trade list.
            /// </summary>
            public static Byte[] PDF(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<Byte[]>(new Uri("Report_PriceList_PDF?UseTradeMargins=true", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion

        #region TradeSales

        /// <summary>
        /// Trade sales over a date range, calling Report_TradeSales_* with StartDate and EndDate.
        /// </summary>
        public static class TradeSales
        {
            /// <summary>
            /// Returns HTML for the range, or null when there is no value.
            /// </summary>
            public static String HTML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_TradeSales_HTML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// XML form for the range.
            /// </summary>
            public static String XML(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    return ctx.Execute<String>(new Uri("Report_TradeSales_XML?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// PDF form for the range, returned as bytes or null.
            /// </summary>
            public static Byte[] PDF(DateTime StartDate, DateTime EndDate, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking(600);
                    // Uses the same date encoding and single-result rule as every other range
                    // report. A second value or a failed request surfaces as the translated
                    // exception.
                    return ctx.Execute<Byte[]>(new Uri("Report_TradeSales_PDF?StartDate=datetime'" + StartDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + EndDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }

        #endregion
    }
}
