namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.ServiceModel.Web;
    using IXTETOR;
    using AllocationData = IXTETOR.Products.StockControl.AllocationData;

    /// <summary>
    /// The product operations: stock levels and allocations of stock to order lines, the product list
    /// pages, copying, deleting and settings applied to every product.
    /// </summary>
    public partial class RenvaTraService
    {
        // ---- stock levels and allocations ----

        [WebGet]
        public string Products_GetStockLevel(int sku)
        {
            using (var db = new PelviriaEntities())
                return db.Products.Where(p => p.SKU == sku).Select(p => p.StockLevel).FirstOrDefault()?.ToString();
        }

        /// <summary>How much of the SKU is allocated to order lines.</summary>
        [WebGet]
        public int Products_Allocated(int SKU)
        {
            using (var db = new PelviriaEntities())
                return db.ProductsAllocatedToOrders.Where(a => a.Sku == SKU).Sum(a => (int?)a.QtyAllocated) ?? 0;
        }

        /// <summary>How much of the SKU is allocated to one order line.</summary>
        [WebGet]
        public int Products_AllocatedStockLevel(int SKU, int OrderDetailsId)
        {
            using (var db = new PelviriaEntities())
                return db.ProductsAllocatedToOrders.Where(a => a.Sku == SKU && a.OrderDetailsId == OrderDetailsId).Sum(a => (int?)a.QtyAllocated) ?? 0;
        }

        /// <summary>The stock not allocated to orders; ExcludeOrderNo (when not 0) leaves that order's allocations out.</summary>
        [WebGet]
        public int Products_FreeStockLevel(int SKU, int ExcludeOrderNo)
        {
            using (var db = new PelviriaEntities())
                return FreeStock(db, SKU, ExcludeOrderNo);
        }

        private static int FreeStock(PelviriaEntities db, int sku, int excludeOrderNo)
        {
            int stock = db.Products.Where(p => p.SKU == sku).Select(p => p.StockLevel).FirstOrDefault() ?? 0;
            int allocated = db.ProductsAllocatedToOrders
                .Where(a => a.Sku == sku && (excludeOrderNo == 0 || a.OrderDetails.OrderNo != excludeOrderNo))
                .Sum(a => (int?)a.QtyAllocated) ?? 0;
            return stock - allocated;
        }

        /// <summary>Sets each listed allocation (SKU to order line) to its quantity; a quantity of 0 removes it. JSON of List of AllocationData.</summary>
        [WebGet]
        public string Products_AllocateStock(string serialisedAllocationData)
        {
            var allocations = Helpers.DeserialiseFromJson<List<AllocationData>>(serialisedAllocationData) ?? new List<AllocationData>();
            using (var db = new PelviriaEntities())
            {
                foreach (var item in allocations)
                {
                    var existing = db.ProductsAllocatedToOrders.FirstOrDefault(a => a.Sku == item.SKU && a.OrderDetailsId == item.OrderDetailsId);
                    if (item.Quantity == 0)
                    {
                        if (existing != null) db.ProductsAllocatedToOrders.Remove(existing);
                    }
                    else if (existing != null)
                        existing.QtyAllocated = item.Quantity;
                    else
                        db.ProductsAllocatedToOrders.Add(new ProductsAllocatedToOrder { Sku = item.SKU, OrderDetailsId = item.OrderDetailsId, QtyAllocated = item.Quantity });
                }
                db.SaveChanges();
            }
            return null;
        }

        /// <summary>The stock picture of each product line of the order (JSON of List of Products.FreeStockOrderDetailsData).</summary>
        [WebGet]
        public string Products_FreeStockOrderDetails(int orderNo)
        {
            using (var db = new PelviriaEntities())
            {
                var lines = db.OrderDetails.Where(od => od.OrderNo == orderNo && od.Sku != null && od.Sku != -100)
                    .Select(od => new
                    {
                        od.OrderDetailsId,
                        Sku = od.Sku.Value,
                        StockLevel = od.Product.StockLevel ?? 0,
                        Allocatable = od.Product.Allocatable ?? false,
                        Allocated = od.ProductsAllocatedToOrders.Sum(a => (int?)a.QtyAllocated) ?? 0
                    }).ToList();
                var list = lines.Select(l => new IXTETOR.Products.FreeStockOrderDetailsData
                {
                    SKU = l.Sku,
                    OrderDetailsId = l.OrderDetailsId,
                    StockLevel = l.StockLevel,
                    IsAllocatable = l.Allocatable,
                    AllocatedStock = l.Allocated,
                    FreeStockLevel = FreeStock(db, l.Sku, 0)
                }).ToList();
                return Helpers.SerialiseToJson(list);
            }
        }

        // ---- finding, copying and deleting ----

        [WebGet]
        public List<int> Products_GetMatchingSkusByBarcode(string barcode)
        {
            using (var db = new PelviriaEntities())
                return db.Products.Where(p => p.EANCode == barcode).Select(p => p.SKU).ToList();
        }

        /// <summary>Adds a copy of each listed product (JSON list of SKUs) under a new SKU.</summary>
        [WebGet]
        public string Products_CopyProducts(string skus)
        {
            var list = Helpers.DeserialiseFromJson<List<int>>(skus) ?? new List<int>();
            using (var db = new PelviriaEntities())
            {
                foreach (var sku in list)
                {
                    var original = db.Products.Find(sku);
                    if (original == null) continue;
                    var copy = (Product)db.Entry(original).CurrentValues.ToObject();
                    db.Products.Add(copy);
                }
                db.SaveChanges();
            }
            return null;
        }

        /// <summary>Deletes the product with its allocations and web info.</summary>
        [WebGet]
        public string Products_DeleteProduct(int sku)
        {
            using (var db = new PelviriaEntities())
            {
                var product = db.Products.Find(sku);
                if (product == null) return null;
                db.ProductsAllocatedToOrders.RemoveRange(db.ProductsAllocatedToOrders.Where(a => a.Sku == sku));
                db.ProductInfo.RemoveRange(product.ProductInfo.ToList());
                db.Products.Remove(product);
                db.SaveChanges();
            }
            return null;
        }

        [WebGet]
        public string Products_Reseed(int NewIdentitySeed) => Reseed("Products", NewIdentitySeed);

        // ---- settings applied to every product (columns the server's Product class does not carry) ----

        [WebGet]
        public bool Products_UpdateAllProductsAutoPurchase(bool autoPurchasee)
        {
            using (var db = new PelviriaEntities())
                db.Database.ExecuteSqlCommand("UPDATE Products SET AutoPurchase = @p0", autoPurchasee);
            return true;
        }

        [WebGet]
        public bool Products_UpdateAllProductsCostPriceChangesSellPrice(bool costPriceChangesSellPrice)
        {
            using (var db = new PelviriaEntities())
                db.Database.ExecuteSqlCommand("UPDATE Products SET CostPriceChangesSellPrice = @p0", costPriceChangesSellPrice);
            return true;
        }
    }
}
