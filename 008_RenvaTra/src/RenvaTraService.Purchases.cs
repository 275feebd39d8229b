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
    using OrderDetailsPurchaseBrowserDto = IXTETOR.Data.Orders.OrderDetailsPurchaseBrowserDto;
    using PurchaseState = Pelviria.Shared.Purchases.PurchaseStatus;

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
                var rows = SortByColumn(db, PurchaseList(db, SearchString, StatusId, SupplierId, Year, Paid), SortColumn, SortDirection, r => r.PurchaseId);
                return Helpers.SerialiseToJson(rows.Skip(StartIndex).Take(Math.Max(0, EndIndex - StartIndex)).ToList());
            }
        }

        [WebGet]
        public int Purchase_VirtualListViewItemsCount(string SearchString, int? StatusId, int? SupplierId, bool? Paid, int? Year)
        {
            using (var db = new PelviriaEntities())
                return PurchaseList(db, SearchString, StatusId, SupplierId, Year, Paid).Count;
        }

        /// <summary>The purchase's lines with the order lines each is bought for (compressed JSON of List of PurchaseDetailReadDto).</summary>
        [WebGet]
        public string Purchase_GetPurchaseDetailsDto(int purchaseId)
        {
            using (var db = new PelviriaEntities())
            {
                var lines = db.PurchaseDetails.Where(d => d.PurchaseId == purchaseId).OrderBy(d => d.SortOrder).ThenBy(d => d.PurchaseDetailsId).ToList();
                var lineIds = lines.Select(d => d.PurchaseDetailsId).ToList();
                var links = (from l in db.PurchaseDetailDetails.Where(l => lineIds.Contains(l.PurchaseDetailsId))
                             join od in db.OrderDetails on l.OrderDetailsId equals od.OrderDetailsId
                             select new { l, od.OrderNo, od.StatusId, od.Order.Comments, od.Order.CustomerId, od.Order.Customer.Title, od.Order.Customer.Company, od.Order.Customer.FirstName, od.Order.Customer.Surname }).ToList();
                var list = lines.Select((d, i) => new PurchaseDetailReadDto
                {
                    Id = d.PurchaseDetailsId,
                    Description = d.Description,
                    OurSku = d.OurSku,
                    SupplierSku = d.SupplierSku,
                    Qty = d.Qty ?? 0,
                    ReceivedQty = d.ReceivedQty ?? (d.Received == true ? d.Qty ?? 0 : 0),
                    TaxRateId = d.VatId ?? 0,
                    PriceEach = d.PriceEach ?? 0.0m,
                    IsReceived = d.Received == true,
                    Comments = d.Comments,
                    SortOrder = d.SortOrder ?? i,
                    OrderDetails = links.Where(x => x.l.PurchaseDetailsId == d.PurchaseDetailsId).Select(x => new PurchaseDetailDetailsRead
                    {
                        OrderDetailsId = x.l.OrderDetailsId, OrderNo = x.OrderNo ?? 0, OrderComments = x.Comments, QtyRequired = x.l.QtyRequired, QtyReceived = x.l.QtyReceived,
                        StatusId = x.StatusId ?? 0, CustomerId = x.CustomerId ?? 0, CustomerName = Customers.FormatCustomerName(x.Title, x.Company, x.FirstName, x.Surname)
                    }).ToList()
                }).ToList();
                return new StringCompressor().CompressString(Helpers.SerialiseToJson(list));
            }
        }

        // ---- purchases for order lines (a purchase line is for an order line through its OurOrderNo and OurSku) ----

        /// <summary>The purchase lines for the order line, on purchases of the statuses given.</summary>
        private static IQueryable<PurchaseDetail> OrderLinePurchaseLines(PelviriaEntities db, int orderDetailsId, params int[] statusIds)
        {
            var line = db.OrderDetails.Where(od => od.OrderDetailsId == orderDetailsId).Select(od => new { od.OrderNo, od.Sku }).FirstOrDefault();
            if (line == null || line.Sku == null) return db.PurchaseDetails.Where(d => false);
            var orderNo = line.OrderNo;
            var sku = line.Sku.Value.ToString();
            return db.PurchaseDetails.Where(d => d.OurOrderNo == orderNo && d.OurSku == sku && statusIds.Contains(d.Purchase.PurchaseStatusId ?? 0));
        }

        private static int QtyOnPurchases(PelviriaEntities db, int orderDetailsId, params PurchaseState[] statuses) =>
            OrderLinePurchaseLines(db, orderDetailsId, statuses.Select(st => (int)st).ToArray()).Sum(d => d.Qty) ?? 0;

        /// <summary>How much of the order line is on purchases placed with the supplier and not yet received.</summary>
        [WebGet]
        public int Purchase_GetQtyOnOrder(int orderDetailsId)
        {
            using (var db = new PelviriaEntities())
                return QtyOnPurchases(db, orderDetailsId, PurchaseState.OnOrder);
        }

        /// <summary>The purchases of the status that hold the order line, with the quantity each holds (JSON of List of OrderDetailsPurchaseBrowserDto).</summary>
        [WebGet]
        public string Purchase_GetPurchasesByStatus(int orderDetailsId, int purchaseStatusId)
        {
            using (var db = new PelviriaEntities())
            {
                var list = OrderLinePurchaseLines(db, orderDetailsId, purchaseStatusId)
                    .GroupBy(d => d.PurchaseId)
                    .Select(g => new
                    {
                        PurchaseId = g.Key ?? 0,
                        Comments = g.Select(d => d.Purchase.Comments).FirstOrDefault(),
                        Supplier = g.Select(d => d.Purchase.Supplier.Name).FirstOrDefault(),
                        Qty = g.Sum(d => d.Qty) ?? 0,
                        Eta = g.Select(d => d.Purchase.DateExpected).FirstOrDefault()
                    })
                    .OrderBy(x => x.PurchaseId).ToList()
                    .Select(x => new OrderDetailsPurchaseBrowserDto { PurchaseId = x.PurchaseId, Comments = x.Comments, Supplier = x.Supplier, Qty = x.Qty, Eta = x.Eta })
                    .ToList();
                return Helpers.SerialiseToJson(list);
            }
        }

        /// <summary>What is left to put on purchases in progress when qty of the order line is wanted: qty less what is placed or received.</summary>
        public static int QtyToPurchase(int qtyWanted, int qtyPlacedOrReceived) => Math.Max(0, qtyWanted - qtyPlacedOrReceived);

        /// <summary>
        /// Makes the quantity of the order line on purchases in progress what is still to be bought of qty (0 takes it off them):
        /// a new line, linked to the order line, goes on an in-progress purchase of the product's supplier, a new purchase where
        /// there is none; lines taken off go with their links. Answers the quantity now on purchases in progress.
        /// </summary>
        private static int AutoPurchase(PelviriaEntities db, int sku, int orderDetailsId, int qty)
        {
            var orderLine = db.OrderDetails.Where(od => od.OrderDetailsId == orderDetailsId).Select(od => new { od.OrderNo, od.Order.RaisedBy }).FirstOrDefault();
            if (orderLine == null) return 0;
            var wanted = QtyToPurchase(qty, QtyOnPurchases(db, orderDetailsId, PurchaseState.OnOrder, PurchaseState.Received));
            var inProgress = OrderLinePurchaseLines(db, orderDetailsId, (int)PurchaseState.InProgress).ToList();
            if (inProgress.Sum(d => d.Qty ?? 0) == wanted) return wanted;
            var inProgressIds = inProgress.Select(d => d.PurchaseDetailsId).ToList();
            db.PurchaseDetailDetails.RemoveRange(db.PurchaseDetailDetails.Where(l => inProgressIds.Contains(l.PurchaseDetailsId)));
            db.PurchaseDetails.RemoveRange(inProgress);
            PurchaseDetail line = null;
            if (wanted > 0)
            {
                var product = db.Products.First(p => p.SKU == sku);
                var purchase = db.Purchases.Where(p => p.PurchaseStatusId == (int)PurchaseState.InProgress && p.SupplierId == product.SupplierId)
                                   .OrderBy(p => p.PurchaseId).FirstOrDefault()
                               ?? db.Purchases.Add(new Purchase
                               {
                                   DateCreated = DateTime.Now,
                                   PurchaseStatusId = (int)PurchaseState.InProgress,
                                   SupplierId = product.SupplierId,
                                   UserId = orderLine.RaisedBy ?? 0
                               });
                purchase.PurchaseDetails.Add(line = new PurchaseDetail
                {
                    Description = product.Description,
                    OurSku = sku.ToString(),
                    OurOrderNo = orderLine.OrderNo,
                    SupplierSku = product.SupplierStockCode,
                    Qty = wanted,
                    PriceEach = product.CostPrice,
                    VatId = product.TaxId,
                    VatRate = db.TaxRates.Where(t => t.TaxId == product.TaxId).Select(t => (double?)t.Rate).FirstOrDefault(),
                    Received = false
                });
            }
            db.SaveChanges();
            if (line != null)
            {
                db.PurchaseDetailDetails.Add(new PurchaseDetailDetail { PurchaseDetailsId = line.PurchaseDetailsId, OrderDetailsId = orderDetailsId, QtyRequired = wanted });
                db.SaveChanges();
            }
            return wanted;
        }

        [WebGet]
        public string Purchase_AutoPurchaseOrderDetail(int sku, int orderDetailsId, int qty)
        {
            using (var db = new PelviriaEntities())
                AutoPurchase(db, sku, orderDetailsId, qty);
            return null;
        }

        /// <summary>What Purchase_AutoPurchaseOrderDetail would change on purchases in progress for the line, without changing it.</summary>
        [WebGet]
        public string Purchase_PurchasingActionRequired(int sku, int orderDetailsId, int qty)
        {
            using (var db = new PelviriaEntities())
            {
                var wanted = QtyToPurchase(qty, QtyOnPurchases(db, orderDetailsId, PurchaseState.OnOrder, PurchaseState.Received));
                var current = QtyOnPurchases(db, orderDetailsId, PurchaseState.InProgress);
                return wanted > current ? $"Add {wanted - current} of SKU {sku} to purchases"
                     : wanted < current ? $"Remove {current - wanted} of SKU {sku} from purchases"
                     : "None";
            }
        }

        /// <summary>
        /// Puts each order line's quantity not covered by its allocated stock on purchases and answers the line's status:
        /// purchasing when some is to be bought, picking otherwise (JSON of List of AutoPurchasesOrderDetailDto in, compressed
        /// JSON of List of AutoPurchasesOrderDetailResultDto out).
        /// </summary>
        [WebGet]
        public string Purchase_AddOrderLineItemsToPurchases(string orderDetails)
        {
            var lines = Helpers.DeserialiseFromJson<List<AutoPurchasesOrderDetailDto>>(new StringCompressor().DecompressString(orderDetails)) ?? new List<AutoPurchasesOrderDetailDto>();
            var results = new List<AutoPurchasesOrderDetailResultDto>();
            using (var db = new PelviriaEntities())
                foreach (var line in lines)
                {
                    var allocated = db.ProductsAllocatedToOrders.Where(a => a.OrderDetailsId == line.OrderDetailId).Sum(a => (int?)a.QtyAllocated) ?? 0;
                    var purchasing = AutoPurchase(db, line.Sku, line.OrderDetailId, line.TotalQtyToPurchase - allocated);
                    results.Add(new AutoPurchasesOrderDetailResultDto
                    {
                        OrderDetailId = line.OrderDetailId,
                        StatusId = (int)(purchasing > 0 ? Pelviria.Shared.Orders.OrderDetailStatus.Purchasing : Pelviria.Shared.Orders.OrderDetailStatus.Picking)
                    });
                }
            return new StringCompressor().CompressString(Helpers.SerialiseToJson(results));
        }

        /// <summary>
        /// Writes the purchase's changed lines (compressed JSON of PurchaseDetailsWriteDto): deleted lines go, new lines (id 0 or
        /// below) are added, the others updated; a line for order lines takes the order number of the first and keeps each order
        /// line's quantity required and received, the links sent as deleted go; what a line has newly received goes into its
        /// product's stock, and what an order line has newly received is allocated to it and moves from on order to picking.
        /// Answers each new line's id for the one the client gave it (JSON of List of PurchaseDetailsUpdatedDto).
        /// </summary>
        [WebGet]
        public string Purchase_UpdatePurchaseDetails(string serialisedPurchaseDetails)
        {
            var write = Helpers.DeserialiseFromJson<PurchaseDetailsWriteDto>(new StringCompressor().DecompressString(serialisedPurchaseDetails));
            var updated = new List<PurchaseDetailsUpdatedDto>();
            if (write == null) return Helpers.SerialiseToJson(updated);
            using (var db = new PelviriaEntities())
            {
                var deletedLinks = (write.DeletedPurchaseDetailDetails ?? new List<PurchaseDetailDetailsWrite>()).Select(l => l.OrderDetailsId).ToList();
                db.PurchaseDetailDetails.RemoveRange(db.PurchaseDetailDetails.Where(l => deletedLinks.Contains(l.OrderDetailsId) && db.PurchaseDetails.Any(d => d.PurchaseDetailsId == l.PurchaseDetailsId && d.PurchaseId == write.PurchaseNo)));
                var purchase = db.Purchases.FirstOrDefault(p => p.PurchaseId == write.PurchaseNo);
                if (purchase != null && write.StatusId > 0) purchase.PurchaseStatusId = write.StatusId;
                db.SaveChanges();
                foreach (var sent in write.PurchaseDetails)
                {
                    var line = sent.Id > 0 ? db.PurchaseDetails.FirstOrDefault(d => d.PurchaseDetailsId == sent.Id) : null;
                    if (sent.IsDeleted)
                    {
                        if (line != null) db.PurchaseDetailDetails.RemoveRange(db.PurchaseDetailDetails.Where(l => l.PurchaseDetailsId == line.PurchaseDetailsId));
                        if (line != null) db.PurchaseDetails.Remove(line);
                        db.SaveChanges();
                        continue;
                    }
                    if (line == null) db.PurchaseDetails.Add(line = new PurchaseDetail());
                    line.PurchaseId = write.PurchaseNo;
                    line.Description = sent.Description;
                    line.OurSku = sent.OurSku;
                    line.SupplierSku = sent.SupplierSku;
                    line.Qty = sent.Qty;
                    line.PriceEach = sent.PriceEach;
                    line.VatId = sent.TaxRateId;
                    line.VatRate = sent.TaxRate;
                    line.Received = sent.Qty > 0 && sent.ReceivedQty >= sent.Qty;
                    line.ReceivedQty = sent.ReceivedQty;
                    line.Comments = sent.Comments;
                    line.SortOrder = sent.SortOrder;
                    var forOrderLine = sent.PurchaseDetailDetails?.FirstOrDefault()?.OrderDetailsId;
                    if (forOrderLine != null)
                        line.OurOrderNo = db.OrderDetails.Where(od => od.OrderDetailsId == forOrderLine).Select(od => od.OrderNo).FirstOrDefault() ?? line.OurOrderNo;
                    if (sent.ReceivedQtyDelta != 0 && int.TryParse(sent.OurSku, out var sku))
                    {
                        var product = db.Products.FirstOrDefault(p => p.SKU == sku);
                        if (product != null) product.StockLevel = (product.StockLevel ?? 0) + sent.ReceivedQtyDelta;
                    }
                    db.SaveChanges();
                    foreach (var sentLink in sent.PurchaseDetailDetails ?? new List<PurchaseDetailDetailsWrite>())
                    {
                        var link = db.PurchaseDetailDetails.FirstOrDefault(l => l.PurchaseDetailsId == line.PurchaseDetailsId && l.OrderDetailsId == sentLink.OrderDetailsId)
                                   ?? db.PurchaseDetailDetails.Add(new PurchaseDetailDetail { PurchaseDetailsId = line.PurchaseDetailsId, OrderDetailsId = sentLink.OrderDetailsId });
                        link.QtyRequired = sentLink.QtyToOrder;
                        link.QtyReceived = sentLink.QtyReceived;
                        if (sentLink.QtyReceivedDelta != 0 && int.TryParse(sent.OurSku, out var linkSku))
                            ReceiveForOrderLine(db, linkSku, sentLink.OrderDetailsId, sentLink.QtyReceivedDelta);
                    }
                    db.SaveChanges();
                    if (sent.Id <= 0) updated.Add(new PurchaseDetailsUpdatedDto { OriginalId = sent.Id, NewId = line.PurchaseDetailsId });
                }
            }
            return Helpers.SerialiseToJson(updated);
        }

        /// <summary>Allocates what the order line has newly received (less when given back) to it and moves it from on order to picking.</summary>
        private static void ReceiveForOrderLine(PelviriaEntities db, int sku, int orderDetailsId, int qty)
        {
            var allocation = db.ProductsAllocatedToOrders.FirstOrDefault(a => a.Sku == sku && a.OrderDetailsId == orderDetailsId)
                             ?? db.ProductsAllocatedToOrders.Add(new ProductsAllocatedToOrder { Sku = sku, OrderDetailsId = orderDetailsId });
            allocation.QtyAllocated += qty;
            foreach (var move in new[] { (Type: (int)Pelviria.Shared.Orders.OrderDetailStates.OnOrder, Qty: -qty), (Type: (int)Pelviria.Shared.Orders.OrderDetailStates.Picking, Qty: qty) })
            {
                var state = db.OrderDetailStates.FirstOrDefault(st => st.OrderDetailId == orderDetailsId && st.OrderDetailStateTypeId == move.Type)
                            ?? db.OrderDetailStates.Add(new OrderDetailState { OrderDetailId = orderDetailsId, OrderDetailStateTypeId = move.Type });
                state.Qty = Math.Max(0, state.Qty + move.Qty);
            }
        }

        [WebGet]
        public string Purchase_Reseed(int NewIdentitySeed) => Reseed("Purchases", NewIdentitySeed);
    }
}
