namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.ServiceModel.Web;
    using IXTETOR;
    using IXTETOR.classes.Compression;
    using IXTETOR.Data.Purchases;
    using PurchaseListView = IXTETOR.Purchases.ListView;

    /// <summary>
    /// The purchase operations: the purchase list (filtered, sorted, paged) with each purchase's net, VAT and
    /// gross, a purchase's lines, and identity reseeding.
    /// </summary>
    public partial class RenvaTraService
    {
        /// <summary>
        /// The purchases matching the search text (supplier, references, comments or purchase number) and the
        /// filters that are given (status, supplier, year created, paid), newest first.
        /// </summary>
        private static List<PurchaseListView> PurchaseList(PelviriaEntities db, string SearchString, int? StatusId, int? SupplierId, int? Year, bool? Paid)
        {
            var purchases = db.Purchases.AsQueryable();
            int? number = int.TryParse(SearchString, out int n) ? n : (int?)null;
            if (!string.IsNullOrWhiteSpace(SearchString))
                purchases = purchases.Where(p => p.Supplier.Name.Contains(SearchString) || p.SupplierRef.Contains(SearchString) ||
                                                 p.SupplierInvoiceNo.Contains(SearchString) || p.Comments.Contains(SearchString) ||
                                                 p.PurchaseId == number);
            if (StatusId != null) purchases = purchases.Where(p => p.PurchaseStatusId == StatusId);
            if (SupplierId != null) purchases = purchases.Where(p => p.SupplierId == SupplierId);
            if (Year != null) purchases = purchases.Where(p => p.DateCreated.Year == Year);
            if (Paid == true) purchases = purchases.Where(p => p.Paid == true);
            if (Paid == false) purchases = purchases.Where(p => p.Paid != true);

            var rows = purchases.OrderByDescending(p => p.PurchaseId).Select(p => new
            {
                p.PurchaseId, p.DateCreated, p.DateOrdered, p.DateReceived, p.DateInvoiced, p.DateRequired, p.DateExpected,
                p.DatePaymentDue, p.DatePaid, p.Paid, p.UserId, p.Comments, p.PurchaseStatusId, Status = p.PurchaseStatus.Description,
                p.SupplierId, Supplier = p.Supplier.Name, p.SupplierRef, p.SupplierInvoiceNo, p.PurchaseTypeId,
                PurchaseType = p.PurchaseType.Description, p.PaymentTermsId, PaymentTerms = p.PaymentTerm.Description,
                p.SerialNumbers, p.Tax, p.NotesToSupplier,
                Lines = p.PurchaseDetails.Select(d => new { d.PriceEach, d.VatRate, d.Qty })
            }).ToList();

            return rows.Select(p =>
            {
                decimal net = p.Lines.Sum(d => Maths.RoundedExTaxPrice(d.PriceEach, d.Qty ?? 0));
                decimal vat = PurchaseVat(p.Tax, p.Lines.Select(d => Maths.RoundedTaxAmount(d.PriceEach, d.VatRate, d.Qty ?? 0)));
                return new PurchaseListView
                {
                    PurchaseId = p.PurchaseId, DateCreated = p.DateCreated, DateOrdered = p.DateOrdered, DateReceived = p.DateReceived,
                    DateInvoiced = p.DateInvoiced, DateRequired = p.DateRequired, DateExpected = p.DateExpected,
                    DatePaymentDue = p.DatePaymentDue, DatePaid = p.DatePaid, Paid = p.Paid, UserId = p.UserId, Comments = p.Comments,
                    PurchaseStatusId = p.PurchaseStatusId, Status = p.Status, SupplierId = p.SupplierId, Supplier = p.Supplier,
                    SupplierRef = p.SupplierRef, SupplierInvoiceNo = p.SupplierInvoiceNo, PurchaseTypeId = p.PurchaseTypeId,
                    PurchaseType = p.PurchaseType, PaymentTermsId = p.PaymentTermsId, PaymentTerms = p.PaymentTerms,
                    SerialNumbers = p.SerialNumbers, Tax = p.Tax, NotesToSupplier = p.NotesToSupplier,
                    Net = (double)net, VAT = (double)vat, Gross = (double)(net + vat)
                };
            }).ToList();
        }

        /// <summary>A purchase's VAT: its Tax when that is set (not 0), which stands for the lines' VAT, else the lines' VAT.</summary>
        public static decimal PurchaseVat(decimal? tax, IEnumerable<decimal> lineVat) =>
            (tax ?? 0.0m) != 0.0m ? tax.Value : lineVat.Sum();

        /// <summary>XML of List of Purchases.ListView.</summary>
        [WebGet]
        public string Purchase_List(string SearchString, int? StatusId, int? SupplierId, int? Year, bool? Paid)
        {
            using (var db = new PelviriaEntities())
                return Helpers.Serialise(PurchaseList(db, SearchString, StatusId, SupplierId, Year, Paid), typeof(List<PurchaseListView>));
        }

        /// <summary>Rows StartIndex up to (not including) EndIndex, sorted by the list column SortColumn names (JSON of List of Purchases.ListView).</summary>
        [WebGet]
        public string Purchase_VirtualListViewData(int StartIndex, int EndIndex, string SearchString, int? StatusId, int? SupplierId, bool? Paid, int? Year, int SortColumn, int SortDirection, int UserId)
        {
            using (var db = new PelviriaEntities())
            {
                var rows = SortByColumn(db, PurchaseList(db, SearchString, StatusId, SupplierId, Year, Paid), SortColumn, SortDirection, r => -r.PurchaseId);
                return Helpers.SerialiseToJson(rows.Skip(StartIndex).Take(Math.Max(0, EndIndex - StartIndex)).ToList());
            }
        }

        [WebGet]
        public int Purchase_VirtualListViewItemsCount(string SearchString, int? StatusId, int? SupplierId, bool? Paid, int? Year)
        {
            using (var db = new PelviriaEntities())
                return PurchaseList(db, SearchString, StatusId, SupplierId, Year, Paid).Count;
        }

        /// <summary>The purchase's lines (compressed JSON of List of PurchaseDetailReadDto); the server keeps no link from purchase lines to order lines.</summary>
        [WebGet]
        public string Purchase_GetPurchaseDetailsDto(int purchaseId)
        {
            using (var db = new PelviriaEntities())
            {
                var lines = db.PurchaseDetails.Where(d => d.PurchaseId == purchaseId).OrderBy(d => d.PurchaseDetailsId).ToList();
                var list = lines.Select((d, i) => new PurchaseDetailReadDto
                {
                    Id = d.PurchaseDetailsId,
                    Description = d.Description,
                    OurSku = d.OurSku,
                    SupplierSku = d.SupplierSku,
                    Qty = d.Qty ?? 0,
                    ReceivedQty = d.Received == true ? d.Qty ?? 0 : 0,
                    TaxRateId = d.VatId ?? 0,
                    PriceEach = d.PriceEach ?? 0.0m,
                    IsReceived = d.Received == true,
                    SortOrder = i
                }).ToList();
                return new StringCompressor().CompressString(Helpers.SerialiseToJson(list));
            }
        }

        [WebGet]
        public string Purchase_Reseed(int NewIdentitySeed) => Reseed("Purchases", NewIdentitySeed);
    }
}
