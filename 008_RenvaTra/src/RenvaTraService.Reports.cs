/*
 * Serves each report as an HTTP GET operation of the web service, in three output forms. Every
 * operation builds a new report object and passes a format to its SaveAs method. The string
 * overload gives HTML or XML, and the byte-array overload gives PDF. Reports take no arguments, a
 * StartDate/EndDate pair, or a single UseTradeMargins flag, which each operation hands to the
 * report's constructor unchanged. No report instance is kept in this class, so requests share no
 * state here.
 */
namespace RenvaTra
{
    using System;
    using System.ServiceModel.Web;
    using RenvaTra.ReportEngine;
    using StringFormats = IXTETOR.Reports.StringFormats;
    using ByteArrayFormats = IXTETOR.Reports.ByteArrayFormats;

    /// <summary>
    /// The report operations: each report as HTML, XML (strings) or PDF (bytes), built by the report engine.
    /// </summary>
    public partial class RenvaTraService
    {
        /// <summary>
        /// With no UriTemplate given, WebGet exposes the operation under its method name, and its
        /// parameters are read from the query string by name. This one has none, so the bare
        /// operation name is enough to call it.
        /// </summary>
        [WebGet]
        public string Report_ActiveJobsList_HTML() => new ActiveJobsList().SaveAs(StringFormats.HTML);

        /// <summary>
        /// Same report as the HTML operation with only the format changed. A new instance is built
        /// rather than reused, so each format reflects the data at the moment of its own request.
        /// </summary>
        [WebGet]
        public string Report_ActiveJobsList_XML() => new ActiveJobsList().SaveAs(StringFormats.XML);

        /// <summary>
        /// The PDF form returns byte[] because ByteArrayFormats selects the byte-array overload of
        /// SaveAs, while StringFormats selects the string one.
        /// </summary>
        [WebGet]
        public byte[] Report_ActiveJobsList_PDF() => new ActiveJobsList().SaveAs(ByteArrayFormats.PDF);

        [WebGet]
        public string Report_AgedCreditors_HTML() => new AgedCreditors().SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_AgedCreditors_XML() => new AgedCreditors().SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_AgedCreditors_PDF() => new AgedCreditors().SaveAs(ByteArrayFormats.PDF);

        [WebGet]
        public string Report_AgedDebtors_HTML() => new AgedDebtors().SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_AgedDebtors_XML() => new AgedDebtors().SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_AgedDebtors_PDF() => new AgedDebtors().SaveAs(ByteArrayFormats.PDF);

        /// <summary>
        /// Parameterless reports such as this follow one pattern: adding a report means adding all
        /// three format operations, each constructing the report afresh.
        /// </summary>
        [WebGet]
        public string Report_LoyaltyPoints_HTML() => new LoyaltyPoints().SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_LoyaltyPoints_XML() => new LoyaltyPoints().SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_LoyaltyPoints_PDF() => new LoyaltyPoints().SaveAs(ByteArrayFormats.PDF);

        [WebGet]
        public string Report_ProductsNeededForOrders_HTML() => new ProductsNeededForOrders().SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_ProductsNeededForOrders_XML() => new ProductsNeededForOrders().SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_ProductsNeededForOrders_PDF() => new ProductsNeededForOrders().SaveAs(ByteArrayFormats.PDF);

        /// <summary>
        /// The only difference from the ProductsNeededForOrders operations is the report class
        /// constructed.
        /// </summary>
        [WebGet]
        public string Report_ProductsNeededForStock_HTML() => new ProductsNeededForStock().SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_ProductsNeededForStock_XML() => new ProductsNeededForStock().SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_ProductsNeededForStock_PDF() => new ProductsNeededForStock().SaveAs(ByteArrayFormats.PDF);

        [WebGet]
        public string Report_StockTake_HTML() => new StockTake().SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_StockTake_XML() => new StockTake().SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_StockTake_PDF() => new StockTake().SaveAs(ByteArrayFormats.PDF);

        /// <summary>
        /// This is the last of the parameterless reports; the operations below take a date range.
        /// </summary>
        [WebGet]
        public string Report_TotalValueOfStock_HTML() => new TotalValueOfStock().SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_TotalValueOfStock_XML() => new TotalValueOfStock().SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_TotalValueOfStock_PDF() => new TotalValueOfStock().SaveAs(ByteArrayFormats.PDF);

        /// <summary>
        /// StartDate and EndDate are bound from the query string as DateTime values and passed to
        /// the constructor as given. Nothing here checks that StartDate is not after EndDate or
        /// strips their time parts, so how the range is applied rests with the report class.
        /// </summary>
        [WebGet]
        public string Report_PaymentsReceived_HTML(DateTime StartDate, DateTime EndDate) => new PaymentsReceived(StartDate, EndDate).SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_PaymentsReceived_XML(DateTime StartDate, DateTime EndDate) => new PaymentsReceived(StartDate, EndDate).SaveAs(StringFormats.XML);

        /// <summary>
        /// A request for the PDF form must carry the same two dates as the HTML and XML forms,
        /// because every format builds its own report from them.
        /// </summary>
        [WebGet]
        public byte[] Report_PaymentsReceived_PDF(DateTime StartDate, DateTime EndDate) => new PaymentsReceived(StartDate, EndDate).SaveAs(ByteArrayFormats.PDF);

        [WebGet]
        public string Report_PaymentsReceivedByCustomer_HTML(DateTime StartDate, DateTime EndDate) => new PaymentsReceivedByCustomer(StartDate, EndDate).SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_PaymentsReceivedByCustomer_XML(DateTime StartDate, DateTime EndDate) => new PaymentsReceivedByCustomer(StartDate, EndDate).SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_PaymentsReceivedByCustomer_PDF(DateTime StartDate, DateTime EndDate) => new PaymentsReceivedByCustomer(StartDate, EndDate).SaveAs(ByteArrayFormats.PDF);

        /// <summary>
        /// Same date-range pattern, grouped by till. Each format is computed separately, so two
        /// format requests with identical dates can still differ if data changes between them.
        /// </summary>
        [WebGet]
        public string Report_PaymentsReceivedByTill_HTML(DateTime StartDate, DateTime EndDate) => new PaymentsReceivedByTill(StartDate, EndDate).SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_PaymentsReceivedByTill_XML(DateTime StartDate, DateTime EndDate) => new PaymentsReceivedByTill(StartDate, EndDate).SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_PaymentsReceivedByTill_PDF(DateTime StartDate, DateTime EndDate) => new PaymentsReceivedByTill(StartDate, EndDate).SaveAs(ByteArrayFormats.PDF);

        /// <summary>
        /// The dates select the period the profit and loss report is built for. Both are required
        /// query parameters of the operation.
        /// </summary>
        [WebGet]
        public string Report_ProfitAndLoss_HTML(DateTime StartDate, DateTime EndDate) => new ProfitAndLoss(StartDate, EndDate).SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_ProfitAndLoss_XML(DateTime StartDate, DateTime EndDate) => new ProfitAndLoss(StartDate, EndDate).SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_ProfitAndLoss_PDF(DateTime StartDate, DateTime EndDate) => new ProfitAndLoss(StartDate, EndDate).SaveAs(ByteArrayFormats.PDF);

        [WebGet]
        public string Report_Purchases_HTML(DateTime StartDate, DateTime EndDate) => new Purchases(StartDate, EndDate).SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_Purchases_XML(DateTime StartDate, DateTime EndDate) => new Purchases(StartDate, EndDate).SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_Purchases_PDF(DateTime StartDate, DateTime EndDate) => new Purchases(StartDate, EndDate).SaveAs(ByteArrayFormats.PDF);

        /// <summary>
        /// Sales, SalesByProductCategory, SalesBySupplier and TradeSales all take the same two
        /// dates in the same order. Swapping the arguments would silently change the period rather
        /// than fail to compile, since both have the same type.
        /// </summary>
        [WebGet]
        public string Report_Sales_HTML(DateTime StartDate, DateTime EndDate) => new Sales(StartDate, EndDate).SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_Sales_XML(DateTime StartDate, DateTime EndDate) => new Sales(StartDate, EndDate).SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_Sales_PDF(DateTime StartDate, DateTime EndDate) => new Sales(StartDate, EndDate).SaveAs(ByteArrayFormats.PDF);

        [WebGet]
        public string Report_SalesByProductCategory_HTML(DateTime StartDate, DateTime EndDate) => new SalesByProductCategory(StartDate, EndDate).SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_SalesByProductCategory_XML(DateTime StartDate, DateTime EndDate) => new SalesByProductCategory(StartDate, EndDate).SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_SalesByProductCategory_PDF(DateTime StartDate, DateTime EndDate) => new SalesByProductCategory(StartDate, EndDate).SaveAs(ByteArrayFormats.PDF);

        [WebGet]
        public string Report_SalesBySupplier_HTML(DateTime StartDate, DateTime EndDate) => new SalesBySupplier(StartDate, EndDate).SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_SalesBySupplier_XML(DateTime StartDate, DateTime EndDate) => new SalesBySupplier(StartDate, EndDate).SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_SalesBySupplier_PDF(DateTime StartDate, DateTime EndDate) => new SalesBySupplier(StartDate, EndDate).SaveAs(ByteArrayFormats.PDF);

        /// <summary>
        /// This is the last of the date-range reports.
        /// </summary>
        [WebGet]
        public string Report_TradeSales_HTML(DateTime StartDate, DateTime EndDate) => new TradeSales(StartDate, EndDate).SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_TradeSales_XML(DateTime StartDate, DateTime EndDate) => new TradeSales(StartDate, EndDate).SaveAs(StringFormats.XML);

        [WebGet]
        public byte[] Report_TradeSales_PDF(DateTime StartDate, DateTime EndDate) => new TradeSales(StartDate, EndDate).SaveAs(ByteArrayFormats.PDF);

        /// <summary>
        /// UseTradeMargins is parsed from the query string as a bool and is the PriceList
        /// constructor's only argument. For example, passing true or false yields two price lists
        /// from the same operation.
        /// </summary>
        [WebGet]
        public string Report_PriceList_HTML(bool UseTradeMargins) => new PriceList(UseTradeMargins).SaveAs(StringFormats.HTML);

        [WebGet]
        public string Report_PriceList_XML(bool UseTradeMargins) => new PriceList(UseTradeMargins).SaveAs(StringFormats.XML);

        /// <summary>
        /// As with the other PDF operations, only the format differs from the HTML and XML
        /// operations above.
        /// </summary>
        [WebGet]
        public byte[] Report_PriceList_PDF(bool UseTradeMargins) => new PriceList(UseTradeMargins).SaveAs(ByteArrayFormats.PDF);
    }
}
