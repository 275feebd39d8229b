/*
 * Fetches a product sales history report for one key, host type and date range by calling the
 * Report_ProductSalesHistory operation on Ctx, which returns the whole report as a single JSON
 * string. That string is deserialised into a list of SalesHistoryListView rows, each a flat record
 * holding customer, delivery, product, order and supplier fields side by side. The parameters are
 * passed straight through as query values, so which rows come back is decided by the server, not
 * here.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;
using static Pelviria.Shared.View;
using Newtonsoft.Json;

namespace IXTETOR.DAL 
{
    public class ReportsProductSalesHistory  :DalBase, IReportsProductSalesHistory
    {

        /// <summary>
        /// Target type for the report JSON; its property names and types are what
        /// Helpers.Deserialise is asked to fill, so they must stay in step with the fields the
        /// report returns.
        /// </summary>
        public class SalesHistoryListView
        {
    
    /// <summary>
    /// CustomerNo, ProductSKU, OrderNo, SupplierId and the two DateTime properties are nullable;
    /// every other int, decimal and bool property cannot hold null, so a row cannot show a missing
    /// value there.
    /// </summary>
    public int? CustomerNo { get; set; }
    public string CustomerName { get; set; }
    public string CustomerWorkTel { get; set; }
    public string CustomerHomeTel { get; set; }
    public string CustomerMobileTel { get; set; }
    public string CustomerOtherTel { get; set; }
    public string CustomerFax { get; set; }
    public string CustomerEmail { get; set; }
    public string CustomerAddress1 { get; set; }
    public string CustomerAddress2 { get; set; }
    public string CustomerAddress3 { get; set; }
    public string CustomerTown { get; set; }
    public string CustomerCounty { get; set; }
    public string CustomerPostcode { get; set; }
    public string CustomerCountry { get; set; }
    public string CustomerRelationship { get; set; }
    public string CustomerType { get; set; }
    public string CustomerPriceBand { get; set; }
    public bool CustomerSubscribedToNewsletter { get; set; }
    public bool CustomerTradeAccount { get; set; }
    public string CustomerDeliveryName { get; set; }
    public string CustomerDeliveryTel { get; set; }
    public string CustomerDeliveryEmail { get; set; }
    public string CustomerDeliveryAddress1 { get; set; }
    public string CustomerDeliveryAddress2 { get; set; }
    public string CustomerDeliveryAddress3 { get; set; }
    public string CustomerDeliveryTown { get; set; }
    public string CustomerDeliveryCounty { get; set; }
    public string CustomerDeliveryPostcode { get; set; }
    public string CustomerDeliveryCountry { get; set; }
    public string CustomerNotes { get; set; }
    public string CustomerPaymentTerms { get; set; }
    public decimal CustomerCreditLimit { get; set; }
    public string ProductDescription { get; set; }
    public string ProductManufacturer { get; set; }
    public string ProductCategory { get; set; }
    public string ProductSubcategory { get; set; }
    public string ProductSupplier { get; set; }
    public int? ProductSKU { get; set; }
    public string ProductOurStockCode { get; set; }
    public string ProductManufacturerStockCode { get; set; }
    public string ProductEANNo { get; set; }
    public decimal ProductShippingWeight { get; set; }
    /// <summary>
    /// Quantity, per-unit and total prices, profit, margin and markup arrive as the report computed
    /// them; nothing in this class derives one from another.
    /// </summary>
    public int ProductQty { get; set; }
    public decimal ProductNetPriceEa { get; set; }
    public decimal ProductGrossPriceEa { get; set; }
    public decimal ProductNetTotal { get; set; }
    public decimal ProductGrossTotal { get; set; }
    public string ProductLocation { get; set; }
    public string ProductNotes { get; set; }
    public decimal ProductMargin { get; set; }
    public decimal ProductMarkup { get; set; }
    public decimal ProductProfitEa { get; set; }
    public int ProductStockLevel { get; set; }
    public DateTime? ProductPriceCheckDate { get; set; }
    public bool ProductStockControlEnabled { get; set; }
    public decimal ProductCostPrice { get; set; }
    public decimal ProductTotalProfit { get; set; }
    public decimal ProductTaxRate { get; set; }
    public string ProductTaxCode { get; set; }
    public int? OrderNo { get; set; }
    public DateTime? DateOrdered { get; set; }
    public string OrderStatus { get; set; }
    public string OrderType { get; set; }
    public string OrderComments { get; set; }
    public string OrderChannel { get; set; }
    public string OrderPriceBand { get; set; }
    public decimal OrderNetTotal { get; set; }
    public decimal OrderProfit { get; set; }
    public bool OrderInvoiced { get; set; }
    public bool OrderPaid { get; set; }
    public string OrderPaymentTerms { get; set; }
    public decimal OrderGrossTotal { get; set; }
    public decimal OrderTaxTotal { get; set; }
    public int? SupplierId { get; set; }
    public string SupplierName { get; set; }
    public string SupplierAddress1 { get; set; }
    public string SupplierAddress2 { get; set; }
    public string SupplierAddress3 { get; set; }
    public string SupplierTown { get; set; }
    public string SupplierCounty { get; set; }
    public string SupplierPostcode { get; set; }
    public string SupplierCountry { get; set; }
    public string SupplierTel { get; set; }
    public string SupplierFax { get; set; }
    public string SupplierWebsite { get; set; }
    public string SupplierContactName { get; set; }
    public string SupplierContactTel { get; set; }
    public string SupplierContactFax { get; set; }
    public string SupplierContactEmail { get; set; }
    public string SupplierAccountNo { get; set; }
    public string SupplierNotes { get; set; }
    public string SupplierPaymentTerms { get; set; }
    public decimal SupplierCreditLimit { get; set; }
}


        /// <summary>
        /// hostType is sent as its integer value, so renumbering or reordering the Views enum
        /// changes what the server receives.
        /// </summary>
        public List<SalesHistoryListView> List(int primaryKey, Views hostType, DateTime fromDate, DateTime toDate)
        {
            try
            {
                // The 120 timeout is set on the shared Ctx rather than per request, so it stays on
                // the context for any later call made through it.
                Ctx.Timeout = 120;

                // The request takes the form
                // Report_ProductSalesHistory?primaryKey=42&hostType=3&fromDate=datetime'yyyy-MM-ddTHH:mm:ss'&toDate=datetime'...',
                // and the date format drops fractional seconds and any time-zone information.
                // SingleOrDefault expects at most one string back, giving null for none and
                // throwing, then translated, for more than one.
                var json = Ctx.Execute<string>(new System.Uri("Report_ProductSalesHistory" +
                                                              "?primaryKey=" + primaryKey +
                                                              "&hostType=" + (int) hostType +
                                                              "&fromDate=datetime'" + fromDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'" +
                                                              "&toDate=datetime'" + toDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();

                // A null response yields null rather than an empty list, so callers must check for
                // null before iterating.
                return json == null ? null : (List<SalesHistoryListView>)Helpers.Deserialise(json, typeof(List<SalesHistoryListView>));
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

    }

}
