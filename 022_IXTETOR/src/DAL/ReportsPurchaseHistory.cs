/*
 * Fetches a purchase history report for one host record and date range from a service operation.
 * The operation returns a single serialised string, which Helpers.Deserialise turns into
 * PurchasesHistoryListView rows. Errors are rethrown through Exceptions.TranslatedException.
 */
using IXTETOR.DAL.Interfaces;
using Pelviria.Shared;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IXTETOR.DAL
{
    public class ReportsPurchaseHistory : DalBase, IReportsPurchaseHistory
    {
        #region Methods

        public List<PurchasesHistoryListView> List(int primaryKey, Pelviria.Shared.View.Views hostType, DateTime fromDate, DateTime toDate)
        {
            try
            {
                // The context timeout, in seconds, is raised to 120 for this report. It is set on
                // the shared context and is not reset afterwards.
                Ctx.Timeout = 120;
                // Calls the Report_PurchasesSalesHistory operation with a relative URI. The
                // hostType enum is sent as its integer value, and both dates are formatted as
                // yyyy-MM-ddTHH:mm:ss inside datetime'...' literals. Values are joined into the
                // URI without escaping.
                var result = Ctx.Execute<string>(new Uri("Report_PurchasesSalesHistory?primaryKey=" + primaryKey + "&hostType=" + (int)hostType + "&fromDate=datetime'" + fromDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&toDate=datetime'" + toDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
                // An empty response gives null rather than an empty list, so callers have to check
                // for null.
                if (result == null)
                    return null;

                // The cast assumes the deserialiser returns the requested list type; any other
                // type makes it throw InvalidCastException, which is then translated.
                var list = (List<PurchasesHistoryListView>)Helpers.Deserialise(result, typeof(List<PurchasesHistoryListView>));
                return list;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
        #endregion

        /// <summary>
        /// Nested row type for the report; outside this class it is named
        /// ReportsPurchaseHistory.PurchasesHistoryListView. Purchase date fields and SupplierId are
        /// nullable so that missing values can be carried.
        /// </summary>
        public class PurchasesHistoryListView
        {
            public int PurchaseNo { get; set; }
            public DateTime? PurchaseDateCreated { get; set; }
            public DateTime? PurchaseDateOrdered { get; set; }
            public DateTime? PurchaseDateReceived { get; set; }
            public DateTime? PurchaseDateInvoiced { get; set; }
            public DateTime? PurchaseDateRequired { get; set; }
            public DateTime? PurchaseDateExpected { get; set; }
            public DateTime? PurchaseDatePaymentDue { get; set; }
            public DateTime? PurchaseDatePaid { get; set; }
            public bool PurchasePaid { get; set; }
            public string PurchaseComments { get; set; }
            public string PurchaseStatus { get; set; }
            public string PurchaseSupplierRef { get; set; }
            public string PurchaseSupplierInvoiceNo { get; set; }
            public string PurchaseType { get; set; }
            public string PurchasePaymentTerms { get; set; }
            public string PurchaseSerialNumbers { get; set; }
            /// <summary>
            /// Tax, net and gross totals are separate decimals; this type does not compute one from
            /// the others.
            /// </summary>
            public decimal PurchaseTax { get; set; }
            public decimal PurchaseNetTotal { get; set; }
            public decimal PurchaseGrossTotal { get; set; }
            public string PurchaseNotesToSupplier { get; set; }
            public string SupplierName { get; set; }
            public int? SupplierId { get; set; }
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
    }
}
