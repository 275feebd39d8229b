namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.ServiceModel.Web;
    using System.Threading;
    using IXTETOR;
    using IXTETOR.classes.Compression;
    using IXTETOR.Data.Orders;
    using IXTETOR.Data.Finances.VAT;
    using VatReturnItem = IXTETOR.Data.VatReturnItem;
    using Pelviria.Shared.Accounts.Export;
    using Totaliser = IXTETOR.Orders.Totaliser;
    using OrderListView = IXTETOR.Orders.ListView;
    using OrderDetailDataDto = IXTETOR.Orders.OrderDetails.OrderDetailData;

    /// <summary>
    /// The order operations: an order's totals, discount and tax worked out by the client's own Totaliser
    /// (in the order's tax calculation mode, with its order-wide discounts), counts and identity reseeding.
    /// </summary>
    public partial class RenvaTraService
    {
        /// <summary>The order columns the Totaliser needs.</summary>
        public class OrderTotalSettings
        {
            public int OrderNo { get; set; }
            public int? TaxCalculationMethod { get; set; }
            public decimal? DiscountFixedGross { get; set; }
            public decimal? DiscountPercentageGross { get; set; }
        }

        private static IQueryable<OrderTotalSettings> TotalSettings(IQueryable<Order> orders) =>
            orders.Select(o => new OrderTotalSettings { OrderNo = o.OrderNo, TaxCalculationMethod = o.TaxCalculationMethod, DiscountFixedGross = o.DiscountFixedGross, DiscountPercentageGross = o.DiscountPercentageGross });

        /// <summary>A Totaliser over the order's lines (only those of taxId when given).</summary>
        private static Totaliser OrderTotaliser(PelviriaEntities db, int orderNo, int? taxId = null, bool withOrderDiscounts = true)
        {
            var settings = TotalSettings(db.Orders.Where(o => o.OrderNo == orderNo)).FirstOrDefault() ?? new OrderTotalSettings();
            var lines = db.OrderDetails.Where(od => od.OrderNo == orderNo && (taxId == null || od.TaxId == taxId))
                .Select(od => new OrderLine { UnitPrice = od.UnitPrice, Sku = od.Sku, Qty = od.Qty, TaxRate = od.TaxRate }).ToList();
            return Totaliser(settings, lines, withOrderDiscounts);
        }

        /// <summary>The priced part of an order line.</summary>
        public class OrderLine
        {
            public decimal? UnitPrice { get; set; }
            public int? Sku { get; set; }
            public float? Qty { get; set; }
            public double? TaxRate { get; set; }
        }

        /// <summary>A Totaliser in the order's tax calculation mode over the lines, with the order-wide discounts when asked.</summary>
        public static Totaliser Totaliser(OrderTotalSettings settings, IEnumerable<OrderLine> lines, bool withOrderDiscounts = true)
        {
            var t = new Totaliser((IXTETOR.Config.Finance.TaxcalculationModes)settings.TaxCalculationMethod.GetValueOrDefault(),
                withOrderDiscounts ? settings.DiscountFixedGross : null, withOrderDiscounts ? settings.DiscountPercentageGross : null);
            foreach (var od in lines)
                t.AddItem(new Totaliser.GenericItem
                {
                    Price = od.UnitPrice ?? 0.0m,
                    SKU = od.Sku ?? 0,
                    Quantity = (decimal)(od.Qty ?? 0.0f),
                    TaxPercentage = (decimal)(od.TaxRate ?? 0.0)
                });
            return t;
        }

        /// <summary>The order's gross before its discounts.</summary>
        [WebGet]
        public decimal Order_GrossTotal(int orderNo)
        {
            using (var db = new PelviriaEntities())
                return OrderTotaliser(db, orderNo).GrossTotal(true);
        }

        /// <summary>The order's gross after its order-wide and loyalty point discounts.</summary>
        [WebGet]
        public decimal Order_GrossTotalLessDiscounts(int orderNo)
        {
            using (var db = new PelviriaEntities())
                return OrderTotaliser(db, orderNo).GrossTotal();
        }

        /// <summary>The order's discounts (order-wide and loyalty points) as a positive gross amount.</summary>
        [WebGet]
        public decimal Order_GrossDiscount(int orderNo)
        {
            using (var db = new PelviriaEntities())
                return GrossDiscount(OrderTotaliser(db, orderNo));
        }

        public static decimal GrossDiscount(Totaliser t) => (t.OrderTotalDiscountGross() + t.LoyaltyPointsDiscountGrossTotal()) * -1;

        /// <summary>The order's tax at one rate: that rate's lines' tax, with the order-wide discount taken from it in proportion.</summary>
        [WebGet]
        public decimal Order_GetOrderTaxByTaxId(int orderNo, int taxId)
        {
            using (var db = new PelviriaEntities())
                return TaxAtRate(OrderTotaliser(db, orderNo), OrderTotaliser(db, orderNo, taxId, false));
        }

        public static decimal TaxAtRate(Totaliser order, Totaliser rateLines)
        {
            decimal before = order.TaxTotal(true);
            return before == 0 ? 0.0m : Maths.Round(rateLines.TaxTotal(true) * order.TaxTotal() / before);
        }

        /// <summary>The order's tax at each rate its lines use (JSON of List of TaxRatesCacheItem).</summary>
        [WebGet]
        public string Order_GetOrderTaxAmountsByTaxId(int OrderNo)
        {
            using (var db = new PelviriaEntities())
            {
                var order = OrderTotaliser(db, OrderNo);
                var taxIds = db.OrderDetails.Where(od => od.OrderNo == OrderNo && od.TaxId != null).Select(od => od.TaxId.Value).Distinct().ToList();
                var list = taxIds.Select(id => new TaxRatesCacheItem { TaxId = id, TaxAmount = TaxAtRate(order, OrderTotaliser(db, OrderNo, id, false)) }).ToList();
                return Helpers.SerialiseToJson(list);
            }
        }

        /// <summary>Orders of a Complete status type placed between the dates.</summary>
        [WebGet]
        public int Order_CompleteOrdersCount(DateTime StartDate, DateTime EndDate)
        {
            using (var db = new PelviriaEntities())
                return db.Orders.Count(o => o.OrderStatus.OrderStatusType.Description == "Complete" && o.DatePlaced >= StartDate && o.DatePlaced <= EndDate);
        }

        private static int temporaryOrderDetailsId;

        /// <summary>An id for an order line (allocation) not yet saved: below zero, so no saved line has it, and below every allocation held.</summary>
        [WebGet]
        public int Order_GetNextTemporaryOrderDetailsId()
        {
            lock (typeof(RenvaTraService))
                return temporaryOrderDetailsId = Math.Min(temporaryOrderDetailsId, CurrentDataSource.ProductsAllocatedToOrders.Min(a => (int?)a.OrderDetailsId) ?? 0) - 1;
        }

        [WebGet]
        public string Order_Reseed(int NewIdentitySeed) => Reseed("Orders", NewIdentitySeed);

        /// <summary>Sets the table's next identity (DBCC CHECKIDENT RESEED: the next row takes the seed plus one).</summary>
        private static string Reseed(string table, int seed)
        {
            using (var db = new PelviriaEntities())
                db.Database.ExecuteSqlCommand("DBCC CHECKIDENT ('" + table + "', RESEED, @p0)", seed);
            return null;
        }


        // ---- the order list ----

        /// <summary>
        /// The orders matching the search text (customer, reference, comments or order number) and the filters
        /// that are given (status, paid, invoiced, year placed), newest first, each with its net, tax and gross
        /// after discounts.
        /// </summary>
        private static List<OrderListView> OrderList(PelviriaEntities db, string SearchString, int? StatusId, bool? Paid, bool? Invoiced, int? Year)
        {
            var orders = db.Orders.AsQueryable();
            int? number = int.TryParse(SearchString, out int n) ? n : (int?)null;
            if (!string.IsNullOrWhiteSpace(SearchString))
                orders = orders.Where(o => o.Customer.Company.Contains(SearchString) || o.Customer.FirstName.Contains(SearchString) ||
                                           o.Customer.Surname.Contains(SearchString) || o.CustomerRef.Contains(SearchString) ||
                                           o.Comments.Contains(SearchString) || o.OrderNo == number);
            if (StatusId != null) orders = orders.Where(o => o.StatusId == StatusId);
            if (Paid == true) orders = orders.Where(o => o.Paid == true);
            if (Paid == false) orders = orders.Where(o => o.Paid != true);
            if (Invoiced == true) orders = orders.Where(o => o.Invoiced == true);
            if (Invoiced == false) orders = orders.Where(o => o.Invoiced != true);
            if (Year != null) orders = orders.Where(o => o.DatePlaced.Value.Year == Year);

            var rows = orders.OrderByDescending(o => o.OrderNo).Select(o => new
            {
                o.OrderNo, o.CustomerRef, o.DatePlaced, o.DateOrdered, o.Customer.Company, o.Customer.FirstName, o.Customer.Surname,
                OrderStatus = o.OrderStatus.Description, o.Comments, o.Paid, o.Invoiced, o.DueDate, o.DueTime, o.Scheduled, o.Duration,
                o.DueDate2, OrderType = o.OrderType.Description, o.DatePaid, o.DateInvoiced,
                Lines = o.OrderDetails.Select(od => new OrderLine { UnitPrice = od.UnitPrice, Sku = od.Sku, Qty = od.Qty, TaxRate = od.TaxRate })
            }).ToList();
            var settings = TotalSettings(db.Orders).ToDictionary(o => o.OrderNo);

            return rows.Select(o =>
            {
                var t = Totaliser(settings.TryGetValue(o.OrderNo, out var s) ? s : new OrderTotalSettings(), o.Lines);
                return new OrderListView
                {
                    OrderNo = o.OrderNo, CustomerRef = o.CustomerRef, DatePlaced = o.DatePlaced, DateOrdered = o.DateOrdered,
                    Company = o.Company, FirstName = o.FirstName, Surname = o.Surname, OrderStatus = o.OrderStatus, Comments = o.Comments,
                    Paid = o.Paid, Invoiced = o.Invoiced, DueDate = o.DueDate, DueTime = o.DueTime, Scheduled = o.Scheduled ?? false,
                    Duration = o.Duration ?? 0, DueDate2 = o.DueDate2, OrderType = o.OrderType, DatePaid = o.DatePaid,
                    DateInvoiced = o.DateInvoiced,
                    Net = (double)t.NetTotal(), Tax = (double)t.TaxTotal(), Gross = (double)t.GrossTotal()
                };
            }).ToList();
        }

        /// <summary>JSON of List of Orders.ListView.</summary>
        [WebGet]
        public string Order_List(string SearchString, int? StatusId, bool? Paid, bool? Invoiced, int? Year)
        {
            using (var db = new PelviriaEntities())
                return Helpers.SerialiseToJson(OrderList(db, SearchString, StatusId, Paid, Invoiced, Year));
        }

        /// <summary>Rows StartIndex up to (not including) EndIndex, sorted by the list column SortColumn names (XML of List of Orders.ListView, as the caller reads it).</summary>
        [WebGet]
        public string Order_VirtualListViewData(int StartIndex, int EndIndex, string SearchString, int? StatusId, bool? Paid, bool? Invoiced, int? Year, int SortColumn, int SortDirection, int UserId)
        {
            using (var db = new PelviriaEntities())
            {
                var rows = SortByColumn(db, OrderList(db, SearchString, StatusId, Paid, Invoiced, Year), SortColumn, SortDirection, r => r.OrderNo);
                return Helpers.Serialise(rows.Skip(StartIndex).Take(Math.Max(0, EndIndex - StartIndex)).ToList(), typeof(List<OrderListView>));
            }
        }

        [WebGet]
        public int Order_VirtualListViewItemsCount(string SearchString, int? StatusId, bool? Paid, bool? Invoiced, int? Year)
        {
            using (var db = new PelviriaEntities())
                return OrderList(db, SearchString, StatusId, Paid, Invoiced, Year).Count;
        }

        [WebGet]
        public double Order_VirtualListViewStatusBarNet(string SearchString, int? StatusId, bool? Paid, bool? Invoiced, int? Year)
        {
            using (var db = new PelviriaEntities())
                return OrderList(db, SearchString, StatusId, Paid, Invoiced, Year).Sum(o => o.Net);
        }

        [WebGet]
        public double Order_VirtualListViewStatusBarTax(string SearchString, int? StatusId, bool? Paid, bool? Invoiced, int? Year)
        {
            using (var db = new PelviriaEntities())
                return OrderList(db, SearchString, StatusId, Paid, Invoiced, Year).Sum(o => o.Tax);
        }

        [WebGet]
        public double Order_VirtualListViewStatusBarGross(string SearchString, int? StatusId, bool? Paid, bool? Invoiced, int? Year)
        {
            using (var db = new PelviriaEntities())
                return OrderList(db, SearchString, StatusId, Paid, Invoiced, Year).Sum(o => o.Gross);
        }

        /// <summary>
        /// The jobs ready for bulk invoicing: orders of a Complete status type not yet invoiced, with their
        /// total after discounts, what is still due after the payments against them, and whether a payment
        /// plan covers them (XML of List of Orders.BulkInvoicing.ListView, as the caller reads it).
        /// </summary>
        [WebGet]
        public string Order_BulkInvoicing()
        {
            using (var db = new PelviriaEntities())
            {
                var orders = db.Orders.Where(o => o.OrderStatus.OrderStatusType.Description == "Complete" && o.Invoiced != true)
                    .OrderBy(o => o.OrderNo)
                    .Select(o => new
                    {
                        o.OrderNo, o.Comments, o.DateOrdered, o.Customer.Title, o.Customer.Company, o.Customer.FirstName, o.Customer.Surname, o.Customer.Email,
                        Paid = db.Payments.Where(p => p.OurRef == o.OrderNo && p.PaymentTypeId == (int)IXTETOR.Payments.PaymentType.Sale).Sum(p => (decimal?)((p.MoneyIn ?? 0) - (p.MoneyOut ?? 0)))
                    }).ToList();
                var plans = new HashSet<int>(db.Database.SqlQuery<int>("SELECT OrderOrPurchaseNo FROM PaymentPlans"));
                var list = orders.Select(o =>
                {
                    decimal total = OrderTotaliser(db, o.OrderNo).GrossTotal();
                    return new IXTETOR.Orders.BulkInvoicing.ListView
                    {
                        OrderNo = o.OrderNo,
                        Customer = IXTETOR.Customers.FormatCustomerName(o.Title, o.Company, o.FirstName, o.Surname),
                        Comments = o.Comments,
                        DateOrdered = o.DateOrdered,
                        InvoiceTotal = total,
                        TotalDue = total - (o.Paid ?? 0),
                        EmailAddress = o.Email,
                        HasPaymentPlan = plans.Contains(o.OrderNo)
                    };
                }).ToList();
                return Helpers.Serialise(list, typeof(List<IXTETOR.Orders.BulkInvoicing.ListView>));
            }
        }


        // ---- shop (POS) orders ----

        /// <summary>A new shop sale, not saved: no customer (-1), in progress, of the shop sale type, as the POS starts it.</summary>
        [WebGet]
        public Order Order_CreateNewPosOrder() => NewPosOrder(-1, false);

        private static Order NewPosOrder(int customerId, bool useTradeMode) => new Order
        {
            DatePlaced = DateTime.Now,
            CustomerId = customerId,
            Invoiced = false,
            Comments = "Shop Sale",
            Paid = false,
            StatusId = IXTETOR.Config.SysDbOrderStatusInProgress,
            OrderTypeId = IXTETOR.Config.Orders.ShopSaleTypeId,
            DateOrdered = DateTime.Now,
            PaymentTermsId = 1,
            UseTradeMargins = useTradeMode,
            TaxCalculationMethod = (int)IXTETOR.Config.Finance.DefaultTaxCalculationMode
        };

        /// <summary>Saves a new shop sale for the customer raised by the user, in the default tax calculation mode; its order number.</summary>
        [WebGet]
        public int Order_AddPosOrder(int pelviriaUserId, int customerId, bool useTradeMode)
        {
            using (var db = new PelviriaEntities())
            {
                var order = NewPosOrder(customerId, useTradeMode);
                order.RaisedBy = pelviriaUserId;
                db.Orders.Add(order);
                db.SaveChanges();
                return order.OrderNo;
            }
        }

        /// <summary>
        /// Adds one of the product to the order, priced ex tax from its cost and its retail (or trade) margin at its tax rate;
        /// with Allocate, one of its free stock is allocated to the line when there is any. The new line's id.
        /// </summary>
        [WebGet]
        public int Order_AddPOSItem(int SKU, int OrderNo, bool Allocate, bool UseTradeMargins)
        {
            using (var db = new PelviriaEntities())
            {
                var product = db.Products.Find(SKU) ?? throw new ArgumentException("No product " + SKU + ".");
                var line = new OrderDetail
                {
                    OrderNo = OrderNo,
                    Sku = SKU,
                    Qty = 1,
                    UnitPrice = (decimal)Maths.RoundedExTaxPrice((double?)product.CostPrice, UseTradeMargins ? product.TradeMargin : product.RetailMargin),
                    BuyPrice = product.CostPrice,
                    TaxId = product.TaxId,
                    TaxRate = product.TaxRate?.Rate,
                    LastModified = DateTime.Now
                };
                db.OrderDetails.Add(line);
                db.SaveChanges();
                if (Allocate && product.Allocatable == true && FreeStock(db, SKU, 0) > 0)
                {
                    db.ProductsAllocatedToOrders.Add(new ProductsAllocatedToOrder { Sku = SKU, OrderDetailsId = line.OrderDetailsId, QtyAllocated = 1 });
                    db.SaveChanges();
                }
                return line.OrderDetailsId;
            }
        }

        /// <summary>The order's lines as the order grid reads them; Free shows allocated/stock level, or N/A where the product is not allocatable (JSON of List of OrderDetailRow).</summary>
        [WebGet]
        public string Order_ListDataTable(int OrderNo)
        {
            using (var db = new PelviriaEntities())
            {
                var lines = db.OrderDetails.Where(od => od.OrderNo == OrderNo).OrderBy(od => od.OrderDetailsId).Select(od => new
                {
                    od.OrderDetailsId, od.OrderNo, Manufacturer = od.Product.Manufacturer.Name, od.Product.Description, od.Sku, od.Qty,
                    od.Product.StockLevel, od.Product.Allocatable, od.UnitPrice, od.BuyPrice, od.StatusId, od.Spare, TaxCode = od.TaxRates.Code,
                    od.TaxId, od.TaxRate, od.Comments, od.ParentId, od.ExtParentId, od.ExtOrderDetailsId,
                    Allocated = od.ProductsAllocatedToOrders.Sum(a => (int?)a.QtyAllocated) ?? 0
                }).ToList();
                var rows = lines.Select(l => new IXTETOR.Orders.OrderDetails.OrderDetailRow
                {
                    OrderDetailsId = l.OrderDetailsId, OrderNo = l.OrderNo, Manufacturer = l.Manufacturer, ElementDescription = l.Description,
                    StockCode = l.Sku, Quantity = (int?)l.Qty, Free = l.Allocatable == true ? l.Allocated + "/" + (l.StockLevel ?? 0) : "N/A",
                    StockLevel = l.StockLevel, UnitPrice = l.UnitPrice, BuyPrice = l.BuyPrice, StatusId = l.StatusId ?? 0, Spare = l.Spare,
                    TaxCode = l.TaxCode, TaxId = l.TaxId, TaxRate = (decimal?)l.TaxRate, Comments = l.Comments, Allocatable = l.Allocatable,
                    ParentId = l.ParentId, ExParentId = l.ExtParentId, ExOrderDetailsId = l.ExtOrderDetailsId
                }).ToList();
                return Helpers.SerialiseToJson(rows);
            }
        }


        // ---- writing an order, reallocating stock ----

        /// <summary>
        /// Saves the client's order (compressed JSON of its Order): every column of the server's Order class, those missing
        /// from the JSON becoming null.
        /// </summary>
        [WebGet]
        public string Order_UpdateOrder(string serialisedOrder)
        {
            string json = new StringCompressor().DecompressString(serialisedOrder);
            var sent = Newtonsoft.Json.Linq.JObject.Parse(json);
            var values = sent.ToObject<Order>(Newtonsoft.Json.JsonSerializer.Create(new Newtonsoft.Json.JsonSerializerSettings { Error = (o, e) => e.ErrorContext.Handled = true }));
            using (var db = new PelviriaEntities())
            {
                var order = db.Orders.Find(values.OrderNo) ?? throw new ArgumentException("No order " + values.OrderNo + ".");
                db.Entry(order).CurrentValues.SetValues(values);
                db.SaveChanges();
            }
            return null;
        }

        /// <summary>The orders holding the SKU allocated, for reallocating it (compressed JSON of ReallocatorOrderItemsDto).</summary>
        [WebGet]
        public string Order_GetReallocatorOrderItemsDto(int sku)
        {
            using (var db = new PelviriaEntities())
            {
                var rows = db.ProductsAllocatedToOrders.Where(a => a.Sku == sku && a.OrderDetails.OrderNo != null)
                    .GroupBy(a => a.OrderDetails.OrderNo.Value)
                    .Select(g => new
                    {
                        OrderNo = g.Key,
                        Qty = g.Sum(a => a.QtyAllocated),
                        Order = db.Orders.Where(o => o.OrderNo == g.Key)
                            .Select(o => new { o.Comments, o.Customer.Title, o.Customer.Company, o.Customer.FirstName, o.Customer.Surname }).FirstOrDefault()
                    }).OrderBy(r => r.OrderNo).ToList();
                var dto = new IXTETOR.Data.Orders.ReallocatorOrderItemsDto
                {
                    ReallocatorOrderItems = rows.Select(r => new IXTETOR.Data.Orders.ReallocatorOrderItemDto
                    {
                        OrderNo = r.OrderNo,
                        CustomerName = r.Order == null ? null : IXTETOR.Customers.FormatCustomerName(r.Order.Title, r.Order.Company, r.Order.FirstName, r.Order.Surname),
                        OrderComments = r.Order?.Comments,
                        OriginalQtyAllocated = r.Qty
                    }).ToList()
                };
                return new StringCompressor().CompressString(Helpers.SerialiseToJson(dto));
            }
        }

        /// <summary>Takes back the given quantity of the SKU's allocations from each order (compressed JSON of order number to quantity).</summary>
        [WebGet]
        public string Order_DeleteAllocations(int sku, string serialisedAllocationData)
        {
            var quantities = Helpers.DeserialiseFromJson<Dictionary<int, int>>(new StringCompressor().DecompressString(serialisedAllocationData));
            using (var db = new PelviriaEntities())
            {
                foreach (var pair in quantities)
                    Deallocate(db.ProductsAllocatedToOrders.Where(a => a.Sku == sku && a.OrderDetails.OrderNo == pair.Key).ToList(), pair.Value,
                        a => db.ProductsAllocatedToOrders.Remove(a));
                db.SaveChanges();
            }
            return null;
        }

        /// <summary>Lowers the allocations by qty in turn, removing those that reach nothing.</summary>
        public static void Deallocate(IEnumerable<ProductsAllocatedToOrder> allocations, int qty, Action<ProductsAllocatedToOrder> remove)
        {
            foreach (var allocation in allocations)
            {
                if (qty <= 0) break;
                int take = Math.Min(qty, allocation.QtyAllocated);
                allocation.QtyAllocated -= take;
                qty -= take;
                if (allocation.QtyAllocated == 0) remove(allocation);
            }
        }

        /// <summary>Who gets an email copy of an order's internal note: the active users with an email address assigned to the order or receiving all internal notes (JSON of List of EmailRecipientDto).</summary>
        [WebGet]
        public string Order_InternalNoteRecipientList(int orderNo)
        {
            using (var db = new PelviriaEntities())
            {
                var assigned = db.Orders.Where(o => o.OrderNo == orderNo).SelectMany(o => o.AssignedUsers).Select(u => u.UserId).ToList();
                var list = db.Users.Where(u => u.Active == true && u.Email != null && u.Email != "" && (u.ReceiveAllInternalNotes == true || assigned.Contains(u.UserId)))
                    .OrderBy(u => u.UserName)
                    .Select(u => new IXTETOR.Data.Users.EmailRecipientDto { UserId = u.UserId, Username = u.UserName, Email = u.Email }).ToList();
                return Helpers.SerialiseToJson(list);
            }
        }

        // ---- the order line editor (lines with assemblies, their state quantities) ----

        /// <summary>Each state type of a line with its quantity on the line (0 where none is stored).</summary>
        private static List<OrderDetailStateQty> StateQtys(List<OrderDetailStateType> types, IEnumerable<OrderDetailState> states) =>
            types.Select(t => new OrderDetailStateQty
            {
                Id = t.OrderDetailStateTypeId,
                Name = t.Description,
                Qty = states.Where(st => st.OrderDetailStateTypeId == t.OrderDetailStateTypeId).Sum(st => st.Qty)
            }).ToList();

        /// <summary>The order's lines for the line editor, parents before their components (compressed JSON of OrderDetailsReadDto).</summary>
        [WebGet]
        public string Order_GetOrderDetailsDtoByOrderNo(int orderNo)
        {
            using (var db = new PelviriaEntities())
            {
                var rows = db.OrderDetails.Where(od => od.OrderNo == orderNo)
                    .OrderBy(od => od.SortOrder).ThenBy(od => od.OrderDetailsId)
                    .Select(od => new
                    {
                        od,
                        od.Product.Description, Manufacturer = od.Product.Manufacturer.Name, od.Product.StockLevel, od.Product.Allocatable,
                        od.Product.TradeMargin, od.Product.RetailMargin, od.Product.Discontinued,
                        Allocated = od.ProductsAllocatedToOrders.Sum(a => (int?)a.QtyAllocated) ?? 0
                    }).ToList();
                var ids = rows.Select(r => r.od.OrderDetailsId).ToList();
                var states = db.OrderDetailStates.Where(st => ids.Contains(st.OrderDetailId)).ToList();
                var types = db.OrderDetailStateTypes.OrderBy(t => t.OrderDetailStateTypeId).ToList();
                var qtyOf = rows.ToDictionary(r => r.od.OrderDetailsId, r => (int)(r.od.Qty ?? 0));
                var lines = rows.Select(r =>
                {
                    var qty = (int)(r.od.Qty ?? 0);
                    var parentQty = r.od.ParentId != null && qtyOf.TryGetValue(r.od.ParentId.Value, out var pq) ? pq : 0;
                    return new OrderDetailRead
                    {
                        Id = r.od.OrderDetailsId,
                        ParentOrderDetailsId = r.od.ParentId,
                        Sku = r.od.Sku ?? 0,
                        AssemblyId = r.od.AssemblyId,
                        Description = r.Description,
                        Manufacturer = r.Manufacturer,
                        Qty = qty,
                        BaseQty = parentQty != 0 ? qty / parentQty : qty,
                        Allocated = r.Allocated.ToString(),
                        Allocatable = r.Allocatable ?? false,
                        StockLevel = (r.StockLevel ?? 0).ToString(),
                        TaxRateId = r.od.TaxId ?? 0,
                        CostPrice = r.od.BuyPrice ?? 0m,
                        TradeMargin = r.TradeMargin ?? 0,
                        RetailMargin = r.RetailMargin ?? 0,
                        PriceEach = r.od.UnitPrice ?? 0m,
                        LineTotal = (r.od.UnitPrice ?? 0m) * qty,
                        SelectedOrderDetailStatusId = r.od.StatusId ?? 0,
                        Comments = r.od.Comments,
                        SerialNumber = r.od.Spare,
                        SortOrder = r.od.SortOrder ?? 0,
                        IsRootItem = r.od.ParentId == null || r.od.ParentId == 0,
                        IsAssembly = r.od.AssemblyId != null,
                        AutoPurchase = r.od.AutoPurchase ?? false,
                        StateQtyCollection = StateQtys(types, states.Where(st => st.OrderDetailId == r.od.OrderDetailsId)),
                        Discontinued = r.Discontinued ?? false
                    };
                }).ToList();
                return new StringCompressor().CompressString(Helpers.SerialiseToJson(new OrderDetailsReadDto { OrderDetails = lines }));
            }
        }

        /// <summary>
        /// The lines a product adds to an order: the product (ids count from 1 within the list, the root's parent is 0) and, when
        /// it is added as an assembly version, that version's components below it at every depth, each quantity being its
        /// quantity per parent times the parent's (JSON of OrderDetailsReadDto).
        /// </summary>
        [WebGet]
        public string Order_GetProductHierarchyBySku(int sku, int? defaultAssemblyId)
        {
            using (var db = new PelviriaEntities())
            {
                var types = db.OrderDetailStateTypes.OrderBy(t => t.OrderDetailStateTypeId).ToList();
                var lines = new List<OrderDetailRead>();
                AddHierarchyLine(db, types, lines, sku, defaultAssemblyId, 0, 1, 1, new HashSet<int>());
                return Helpers.SerialiseToJson(new OrderDetailsReadDto { OrderDetails = lines });
            }
        }

        private static void AddHierarchyLine(PelviriaEntities db, List<OrderDetailStateType> types, List<OrderDetailRead> lines, int sku, int? assemblyId, int parentId, int baseQty, int qty, HashSet<int> opened)
        {
            var product = db.Products.Where(p => p.SKU == sku)
                .Select(p => new { p.Description, Manufacturer = p.Manufacturer.Name, p.StockLevel, p.Allocatable, p.CostPrice, p.TradeMargin, p.RetailMargin, p.TaxId, p.Discontinued, p.AutoPurchase })
                .FirstOrDefault();
            if (product == null) return;
            var version = assemblyId == null ? null : db.Assemblies.FirstOrDefault(a => a.Id == assemblyId);
            var id = lines.Count + 1;
            lines.Add(new OrderDetailRead
            {
                Id = id,
                ParentOrderDetailsId = parentId,
                Sku = sku,
                AssemblyId = version?.Id,
                Description = product.Description,
                Manufacturer = product.Manufacturer,
                Qty = qty,
                BaseQty = baseQty,
                Allocated = "0",
                Allocatable = product.Allocatable ?? false,
                StockLevel = (product.StockLevel ?? 0).ToString(),
                TaxRateId = product.TaxId ?? 0,
                CostPrice = version?.CostPrice ?? product.CostPrice ?? 0m,
                TradeMargin = version?.TradeMargin ?? product.TradeMargin ?? 0,
                RetailMargin = version?.RetailMargin ?? product.RetailMargin ?? 0,
                IsRootItem = parentId == 0,
                IsAssembly = version != null,
                AutoPurchase = product.AutoPurchase ?? false,
                StateQtyCollection = StateQtys(types, Enumerable.Empty<OrderDetailState>()),
                Discontinued = product.Discontinued ?? false
            });
            if (version == null || !opened.Add(version.Id)) return;
            foreach (var component in db.AssembliesComponents.Where(c => c.ParentAssemblyId == version.Id).OrderBy(c => c.Id).ToList())
                AddHierarchyLine(db, types, lines, component.ComponentSKU, component.SubAssemblyId, id, component.Qty, component.Qty * qty, new HashSet<int>(opened));
        }

        /// <summary>The orders with a line of the assembly version (compressed JSON of List of OrderPickerByAssemblyVersionDto).</summary>
        [WebGet]
        public string Order_GetOrderPickerByAssemblyVersionDto(int assemblyId)
        {
            using (var db = new PelviriaEntities())
            {
                var orders = db.Orders.Where(o => o.OrderDetails.Any(od => od.AssemblyId == assemblyId)).OrderBy(o => o.OrderNo)
                    .Select(o => new { o.OrderNo, o.Comments, o.Customer.Title, o.Customer.Company, o.Customer.FirstName, o.Customer.Surname }).ToList();
                var list = orders.Select(o => new OrderPickerByAssemblyVersionDto
                {
                    OrderNo = o.OrderNo,
                    Comments = o.Comments,
                    Customer = IXTETOR.Customers.FormatCustomerName(o.Title, o.Company, o.FirstName, o.Surname)
                }).ToList();
                return new StringCompressor().CompressString(Helpers.SerialiseToJson(list));
            }
        }

        /// <summary>
        /// Writes the order's changed lines (compressed JSON of OrderDetailsWriteDto): deleted lines go with their allocations
        /// and states, new lines (id 0 or below, parents before their components) are added, the others updated, and each
        /// line's state quantities are stored; what is newly returned goes back into stock when the user said so. Answers each new line's id for the one the client gave it (JSON of List of
        /// OrderDetailsUpdatedDto).
        /// </summary>
        [WebGet]
        public string Order_UpdateOrderDetails(string serialisedOrderDetails)
        {
            var write = Helpers.DeserialiseFromJson<OrderDetailsWriteDto>(new StringCompressor().DecompressString(serialisedOrderDetails));
            var updated = new List<OrderDetailsUpdatedDto>();
            if (write == null) return Helpers.SerialiseToJson(updated);
            using (var db = new PelviriaEntities())
            {
                var newIds = new Dictionary<int, int>();
                foreach (var sent in write.OrderDetails)
                {
                    var line = sent.Id > 0 ? db.OrderDetails.FirstOrDefault(od => od.OrderDetailsId == sent.Id) : null;
                    if (sent.IsDeleted)
                    {
                        if (line == null) continue;
                        db.ProductsAllocatedToOrders.RemoveRange(db.ProductsAllocatedToOrders.Where(a => a.OrderDetailsId == line.OrderDetailsId));
                        db.OrderDetailStates.RemoveRange(db.OrderDetailStates.Where(st => st.OrderDetailId == line.OrderDetailsId));
                        db.OrderDetails.Remove(line);
                        db.SaveChanges();
                        continue;
                    }
                    if (line == null) db.OrderDetails.Add(line = new OrderDetail());
                    var parentId = sent.ParentOrderDetailsId ?? 0;
                    if (parentId < 0 && newIds.TryGetValue(parentId, out var savedParent)) parentId = savedParent;
                    line.OrderNo = write.OrderNo;
                    line.Sku = sent.Sku;
                    line.Qty = sent.Qty;
                    line.TaxId = sent.TaxRateId;
                    line.TaxRate = db.TaxRates.Where(t => t.TaxId == sent.TaxRateId).Select(t => (double?)t.Rate).FirstOrDefault();
                    line.BuyPrice = sent.CostPrice;
                    line.UnitPrice = sent.PriceEach;
                    line.StatusId = sent.SelectedOrderDetailStatusId;
                    line.Comments = sent.Comments;
                    line.Spare = sent.SerialNumber;
                    line.SortOrder = sent.SortOrder;
                    line.AssemblyId = sent.AssemblyId;
                    line.ParentId = parentId > 0 ? parentId : (int?)null;
                    line.AutoPurchase = sent.AutoPurchase;
                    line.LastModified = DateTime.Now;
                    db.SaveChanges();
                    if (sent.Id <= 0)
                    {
                        newIds[sent.Id] = line.OrderDetailsId;
                        updated.Add(new OrderDetailsUpdatedDto { OriginalId = sent.Id, NewId = line.OrderDetailsId });
                    }
                    foreach (var stateQty in sent.StateQtys ?? new List<OrderDetailsStateQtysWrite>())
                    {
                        var state = db.OrderDetailStates.FirstOrDefault(st => st.OrderDetailId == line.OrderDetailsId && st.OrderDetailStateTypeId == stateQty.TypeId);
                        if (state == null)
                            db.OrderDetailStates.Add(state = new OrderDetailState { OrderDetailId = line.OrderDetailsId, OrderDetailStateTypeId = stateQty.TypeId });
                        state.Qty = stateQty.Qty;
                        if (stateQty.TypeId == (int)Pelviria.Shared.Orders.OrderDetailStates.Returned && sent.ReturnedItemsGoBackIntoStock && stateQty.QtyDelta != 0)
                            db.Products.Where(p => p.SKU == sent.Sku).ToList().ForEach(p => p.StockLevel = (p.StockLevel ?? 0) + stateQty.QtyDelta);
                    }
                    db.SaveChanges();
                }
            }
            return Helpers.SerialiseToJson(updated);
        }

        /// <summary>Every VAT adjustment with its return's description, committed once the return is complete (compressed JSON of List of VatAdjustmentsDto).</summary>
        [WebGet]
        public string Order_GetVatAdjustmentsDtos()
        {
            using (var db = new PelviriaEntities())
            {
                var list = (from a in db.VatAdjustments
                            join r in db.VatReturns on a.VatReturnId equals r.VatReturnId into rs
                            from r in rs.DefaultIfEmpty()
                            orderby a.Id
                            select new VatAdjustmentsDto
                            {
                                Id = a.Id,
                                Description = r.Description,
                                Amount = a.Amount,
                                Notes = a.Notes,
                                VatReturnId = a.VatReturnId,
                                IsCommitted = r.IsComplete == true
                            }).ToList();
                return new StringCompressor().CompressString(Helpers.SerialiseToJson(list));
            }
        }

        // ---- VAT returns ----

        /// <summary>
        /// Puts the period's invoiced orders and vatable purchases (DateInvoiced, else DateCreated, within the return's dates)
        /// that no other return holds into the return, and sets its boxes from them and its adjustments. A completed return
        /// stays as it is.
        /// </summary>
        [WebGet]
        public string Tax_GenerateVatReturn(int vatReturnId)
        {
            using (var db = new PelviriaEntities())
            {
                var vatReturn = db.VatReturns.FirstOrDefault(r => r.VatReturnId == vatReturnId);
                if (vatReturn == null || vatReturn.IsComplete == true) return null;
                var start = vatReturn.StartDate ?? DateTime.MinValue;
                var end = (vatReturn.EndDate ?? DateTime.MaxValue.Date).Date.AddDays(1);

                foreach (var order in db.Orders.Where(o => o.VatReturnId == vatReturnId)) order.VatReturnId = null;
                foreach (var purchase in db.Purchases.Where(p => p.VatReturnId == vatReturnId)) purchase.VatReturnId = null;
                foreach (var order in db.Orders.Where(o => o.VatReturnId == null && o.Invoiced == true && o.DateInvoiced >= start && o.DateInvoiced < end))
                    order.VatReturnId = vatReturnId;
                foreach (var purchase in db.Purchases.Where(p => p.VatReturnId == null && p.PurchaseType.IsVatable != false &&
                                                                 (p.DateInvoiced ?? p.DateCreated) >= start && (p.DateInvoiced ?? p.DateCreated) < end))
                    purchase.VatReturnId = vatReturnId;
                db.SaveChanges();

                SetVatBoxes(vatReturn, VatReturnItems(db, vatReturnId));
                db.SaveChanges();
            }
            return null;
        }

        /// <summary>The return's transactions: its orders (box 1), purchases (box 4) and adjustments (box 1, dated at the period's end) (JSON of List of VatReturnItem).</summary>
        [WebGet]
        public string Tax_GetVatReturnData(int vatReturnId)
        {
            using (var db = new PelviriaEntities())
                return Helpers.SerialiseToJson(VatReturnItems(db, vatReturnId));
        }

        /// <summary>Marks the return complete, so generating it again changes nothing.</summary>
        [WebGet]
        public string Tax_CompleteVatReturn(int vatReturnId)
        {
            using (var db = new PelviriaEntities())
            {
                var vatReturn = db.VatReturns.FirstOrDefault(r => r.VatReturnId == vatReturnId);
                if (vatReturn == null) return null;
                vatReturn.IsComplete = true;
                db.SaveChanges();
            }
            return null;
        }

        private static List<VatReturnItem> VatReturnItems(PelviriaEntities db, int vatReturnId)
        {
            var items = new List<VatReturnItem>();
            var orders = db.Orders.Where(o => o.VatReturnId == vatReturnId).OrderBy(o => o.OrderNo)
                .Select(o => new { o.OrderNo, o.DateInvoiced, o.DatePlaced, o.Comments, Type = o.OrderType.Description }).ToList();
            foreach (var o in orders)
            {
                var t = OrderTotaliser(db, o.OrderNo);
                items.Add(new VatReturnItem
                {
                    EntityId = o.OrderNo, OurRef = o.OrderNo.ToString(), Type = "Sale", SubType = o.Type ?? "", Comments = o.Comments ?? "",
                    Date = o.DateInvoiced ?? o.DatePlaced ?? DateTime.MinValue, Net = t.NetTotal(), Vat = t.TaxTotal(), VatBoxNumber = 1
                });
            }
            var purchases = db.Purchases.Where(p => p.VatReturnId == vatReturnId).OrderBy(p => p.PurchaseId)
                .Select(p => new { p.PurchaseId, p.DateInvoiced, p.DateCreated, p.Comments, p.Tax, Type = p.PurchaseType.Description,
                                   Lines = p.PurchaseDetails.Select(d => new { d.PriceEach, d.VatRate, d.Qty }) }).ToList();
            foreach (var p in purchases)
                items.Add(new VatReturnItem
                {
                    EntityId = p.PurchaseId, OurRef = p.PurchaseId.ToString(), Type = "Purchase", SubType = p.Type ?? "", Comments = p.Comments ?? "",
                    Date = p.DateInvoiced ?? p.DateCreated,
                    Net = p.Lines.Sum(d => Maths.RoundedExTaxPrice(d.PriceEach, d.Qty ?? 0)),
                    Vat = PurchaseVat(p.Tax, p.Lines.Select(d => Maths.RoundedTaxAmount(d.PriceEach, d.VatRate, d.Qty ?? 0))),
                    VatBoxNumber = 4
                });
            var endDate = db.VatReturns.Where(r => r.VatReturnId == vatReturnId).Select(r => r.EndDate).FirstOrDefault() ?? DateTime.Today;
            foreach (var a in db.VatAdjustments.Where(a => a.VatReturnId == vatReturnId).OrderBy(a => a.Id).ToList())
                items.Add(new VatReturnItem { EntityId = a.Id, OurRef = a.Id.ToString(), Type = "Adjustment", SubType = "", Comments = a.Notes ?? "", Date = endDate, Vat = a.Amount, VatBoxNumber = 1 });
            return items;
        }

        /// <summary>
        /// The boxes from the return's transactions: 1 the VAT of the box-1 items (sales and adjustments), 4 that of the box-4
        /// items (purchases), 3 = 1 + 2, 5 the difference of 3 and 4 either way, 6 and 7 the net of the sales and the purchases;
        /// 2, 8 and 9 (EU acquisitions and supplies) 0.
        /// </summary>
        public static void SetVatBoxes(VatReturn vatReturn, IEnumerable<VatReturnItem> items)
        {
            var list = items.ToList();
            vatReturn.VatDueSales = list.Where(i => i.VatBoxNumber == 1).Sum(i => i.Vat ?? 0m);
            vatReturn.VatDueAcquisitions = 0m;
            vatReturn.TotalVatDue = vatReturn.VatDueSales + vatReturn.VatDueAcquisitions;
            vatReturn.VatReclaimedCurrentPeriod = list.Where(i => i.VatBoxNumber == 4).Sum(i => i.Vat ?? 0m);
            vatReturn.NetVatDue = Math.Abs(vatReturn.TotalVatDue.Value - vatReturn.VatReclaimedCurrentPeriod.Value);
            vatReturn.TotalValueSalesExVat = list.Where(i => i.VatBoxNumber == 1).Sum(i => i.Net ?? 0m);
            vatReturn.TotalValuePurchasesExVat = list.Where(i => i.VatBoxNumber == 4).Sum(i => i.Net ?? 0m);
            vatReturn.TotalValueGoodsSuppliedExVat = 0m;
            vatReturn.TotalAcquisitionsExVat = 0m;
        }

        /// <summary>An order line as the client's order detail lists read it.</summary>
        private static OrderDetailDataDto OrderDetailData(OrderDetail od) => new OrderDetailDataDto
        {
            ElementId = od.OrderDetailsId,
            StockCode = od.Sku ?? 0,
            Quantity = od.Qty ?? 0,
            OrderNo = od.OrderNo ?? 0,
            UnitPrice = od.UnitPrice ?? 0.0m,
            Comments = od.Comments,
            BuyPrice = od.BuyPrice ?? 0.0m,
            StatusId = od.StatusId ?? 0,
            ElementStatus = od.OrderDetailStatus?.Description,
            ElementDescription = od.Product?.Description,
            Manufacturer = od.Product?.Manufacturer?.Name,
            Spare = od.Spare,
            StockLevel = od.Product?.StockLevel ?? 0,
            TaxRate = od.TaxRate ?? 0,
            TaxId = od.TaxId ?? 0,
            TaxCode = od.TaxRates?.Code,
            Allocatable = od.Product?.Allocatable ?? false,
            ParentId = od.ParentId ?? 0,
            ExtParentId = od.ExtParentId ?? 0,
            ExtOrderDetailsId = od.ExtOrderDetailsId ?? 0
        };
    }
}
