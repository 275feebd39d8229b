namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.ServiceModel.Web;
    using System.Threading;
    using IXTETOR;
    using Pelviria.Shared.Accounts.Export;
    using Totaliser = IXTETOR.Orders.Totaliser;
    using OrderDetailDataDto = IXTETOR.Orders.OrderDetails.OrderDetailData;

    /// <summary>
    /// The order operations: an order's totals, discount and tax worked out by the client's own Totaliser
    /// (in the order's tax calculation mode, with its order-wide discounts), counts and identity reseeding.
    /// </summary>
    public partial class RenvaTraService
    {
        /// <summary>The order columns the Totaliser needs that the server's Order class does not carry.</summary>
        private class OrderTotalSettings
        {
            public int? TaxCalculationMethod { get; set; }
            public decimal? DiscountFixedGross { get; set; }
            public decimal? DiscountPercentageGross { get; set; }
        }

        /// <summary>A Totaliser over the order's lines (only those of taxId when given).</summary>
        private static Totaliser OrderTotaliser(PelviriaEntities db, int orderNo, int? taxId = null, bool withOrderDiscounts = true)
        {
            var settings = db.Database.SqlQuery<OrderTotalSettings>(
                "SELECT TaxCalculationMethod, DiscountFixedGross, DiscountPercentageGross FROM Orders WHERE OrderNo = @p0", orderNo).FirstOrDefault()
                ?? new OrderTotalSettings();
            var t = new Totaliser((IXTETOR.Config.Finance.TaxcalculationModes)settings.TaxCalculationMethod.GetValueOrDefault(),
                withOrderDiscounts ? settings.DiscountFixedGross : null, withOrderDiscounts ? settings.DiscountPercentageGross : null);
            var lines = db.OrderDetails.Where(od => od.OrderNo == orderNo && (taxId == null || od.TaxId == taxId))
                .Select(od => new { od.UnitPrice, od.Sku, od.Qty, od.TaxRate }).ToList();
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

        internal static decimal GrossDiscount(Totaliser t) => (t.OrderTotalDiscountGross() + t.LoyaltyPointsDiscountGrossTotal()) * -1;

        /// <summary>The order's tax at one rate: that rate's lines' tax, with the order-wide discount taken from it in proportion.</summary>
        [WebGet]
        public decimal Order_GetOrderTaxByTaxId(int orderNo, int taxId)
        {
            using (var db = new PelviriaEntities())
                return TaxAtRate(OrderTotaliser(db, orderNo), OrderTotaliser(db, orderNo, taxId, false));
        }

        internal static decimal TaxAtRate(Totaliser order, Totaliser rateLines)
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

        /// <summary>An id for an order line (allocation) not yet saved, unique while the server runs.</summary>
        [WebGet]
        public int Order_GetNextTemporaryOrderDetailsId() => Interlocked.Increment(ref temporaryOrderDetailsId);

        [WebGet]
        public string Order_Reseed(int NewIdentitySeed) => Reseed("Orders", NewIdentitySeed);

        /// <summary>Sets the table's next identity (DBCC CHECKIDENT RESEED: the next row takes the seed plus one).</summary>
        private static string Reseed(string table, int seed)
        {
            using (var db = new PelviriaEntities())
                db.Database.ExecuteSqlCommand("DBCC CHECKIDENT ('" + table + "', RESEED, @p0)", seed);
            return null;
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
