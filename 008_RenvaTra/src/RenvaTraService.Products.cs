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

        // ---- the product lists ----

        /// <summary>
        /// The products (not the hidden -100 one) matching the search text (SKU, description, any stock code or tags),
        /// the category and subcategory (0: any), without the discontinued unless asked, and only those in stock when asked.
        /// </summary>
        private static IQueryable<Product> ProductQuery(PelviriaEntities db, string SearchString, int CategoryFilter, int SubCategoryFilter, bool ShowDiscontinued, bool ShowInStockOnly)
        {
            var products = db.Products.Where(p => p.SKU != -100);
            int? number = int.TryParse(SearchString, out int n) ? n : (int?)null;
            if (!string.IsNullOrWhiteSpace(SearchString))
                products = products.Where(p => p.SKU == number || p.Description.Contains(SearchString) ||
                                               p.OurStockCode.Contains(SearchString) || p.EANCode.Contains(SearchString) ||
                                               p.ManufacturerStockCode.Contains(SearchString) || p.SupplierStockCode.Contains(SearchString) ||
                                               p.Tags.Contains(SearchString));
            if (CategoryFilter != 0) products = products.Where(p => p.CategoryId == CategoryFilter);
            if (SubCategoryFilter != 0) products = products.Where(p => p.SubcategoryId == SubCategoryFilter);
            if (!ShowDiscontinued) products = products.Where(p => p.Discontinued != true);
            if (ShowInStockOnly) products = products.Where(p => p.StockLevel > 0);
            return products;
        }

        [WebGet]
        public string Products_VirtualListViewCount(string SearchString, int CategoryFilter, int SubCategoryFilter, bool ShowDiscontinued, bool ShowInStockOnly)
        {
            using (var db = new PelviriaEntities())
                return ProductQuery(db, SearchString, CategoryFilter, SubCategoryFilter, ShowDiscontinued, ShowInStockOnly).Count().ToString();
        }

        /// <summary>Rows StartIndex up to (not including) EndIndex, sorted by the list column SortColumn names, with prices from cost and margins (JSON of List of Products.ProductsListViewData).</summary>
        [WebGet]
        public string Products_VirtualListViewData2(int StartIndex, int EndIndex, string SearchString, int CategoryFilter, int SubCategoryFilter, bool ShowDiscontinued, bool ShowInStockOnly, int SortColumn, int SortDirection)
        {
            using (var db = new PelviriaEntities())
            {
                var rows = ProductQuery(db, SearchString, CategoryFilter, SubCategoryFilter, ShowDiscontinued, ShowInStockOnly).Select(p => new
                {
                    p.SKU, p.OurStockCode, ManufacturerName = p.Manufacturer.Name, SubCategory = p.ProductSubcategory.Description, p.CategoryId,
                    p.SubcategoryId, p.Description, p.CostPrice, p.RetailMargin, p.TradeMargin, Rate = (double?)p.TaxRate.Rate, p.StockLevel,
                    p.PriceChangeDate, p.MinStockLevel, p.Discontinued, SupplierName = p.Supplier.Name, p.Published,
                    Allocated = p.ProductsAllocatedToOrders.Sum(a => (int?)a.QtyAllocated) ?? 0, Category = p.ProductCategory.Description,
                    p.ManufacturerStockCode, p.Comments, p.SupplierStockCode, p.EANCode, p.ReorderWhenLow, p.ReorderQty, p.ManufacturerId,
                    p.LastStockCheckDate, p.SupplierId, p.TaxId, p.LoyaltyPoints, p.Weight, Location = p.ProductLocation.Description,
                    p.WebInfoPresent, ConditionName = p.ProductCondition.Description, p.ConditionDescription, p.Tags
                }).ToList();
                var list = rows.Select(p =>
                {
                    double retail = Maths.RoundedExTaxPrice((double?)p.CostPrice, p.RetailMargin);
                    return new IXTETOR.Products.ProductsListViewData
                    {
                        SKU = p.SKU, OurStockCode = p.OurStockCode, ManufacturerName = p.ManufacturerName, SubCategory = p.SubCategory,
                        CategoryId = p.CategoryId, SubcategoryId = p.SubcategoryId, Description = p.Description, RetailPrice = retail,
                        TradePrice = Maths.RoundedExTaxPrice((double?)p.CostPrice, p.TradeMargin),
                        RetailIncVatPrice = (double)Maths.RoundedIncTaxPrice((decimal)retail, p.Rate, 1), StockLevel = p.StockLevel,
                        PriceChangeDate = p.PriceChangeDate, MinStockLevel = p.MinStockLevel, Discontinued = p.Discontinued,
                        SupplierName = p.SupplierName, Published = p.Published, Allocated = p.Allocated, Category = p.Category,
                        ManufacturerStockCode = p.ManufacturerStockCode, CostPrice = (double?)p.CostPrice, Comments = p.Comments,
                        SupplierStockCode = p.SupplierStockCode, EANCode = p.EANCode, RetailMargin = p.RetailMargin, TradeMargin = p.TradeMargin,
                        ReorderWhenLow = p.ReorderWhenLow, OrderAmount = p.ReorderQty, ManufacturerId = p.ManufacturerId,
                        LastStockCheck = p.LastStockCheckDate, SupplierId = p.SupplierId, TaxId = p.TaxId, TaxRate = p.Rate,
                        LoyaltyPoints = p.LoyaltyPoints ?? 0, Weight = p.Weight, Location = p.Location, WebInfoPresent = p.WebInfoPresent,
                        ConditionName = p.ConditionName, ConditionDescription = p.ConditionDescription, Tags = p.Tags
                    };
                }).ToList();
                var page = SortByColumn(db, list, SortColumn, SortDirection, r => r.SKU).Skip(StartIndex).Take(Math.Max(0, EndIndex - StartIndex)).ToList();
                return Helpers.SerialiseToJson(page);
            }
        }

        [WebGet]
        public string Products_VirtualListViewBriefCount(string SearchString)
        {
            using (var db = new PelviriaEntities())
                return ProductQuery(db, SearchString, 0, 0, false, false).Count().ToString();
        }

        /// <summary>
        /// Rows StartIndex up to (not including) EndIndex of the products the search finds, by SKU: the price with tax at the
        /// retail (or, in TradeMode, trade) margin and the stock as free/in stock, or just in stock where the product is not
        /// allocatable (JSON of List of Products.ProductsListViewBriefData).
        /// </summary>
        [WebGet]
        public string Products_VirtualListViewBriefData(int StartIndex, int EndIndex, string SearchString, bool TradeMode)
        {
            using (var db = new PelviriaEntities())
            {
                var rows = ProductQuery(db, SearchString, 0, 0, false, false).OrderBy(p => p.SKU)
                    .Skip(StartIndex).Take(Math.Max(0, EndIndex - StartIndex))
                    .Select(p => new
                    {
                        p.SKU, p.Description, p.CostPrice, Margin = TradeMode ? p.TradeMargin : p.RetailMargin, Rate = (double?)p.TaxRate.Rate,
                        p.StockLevel, p.Allocatable, Allocated = p.ProductsAllocatedToOrders.Sum(a => (int?)a.QtyAllocated) ?? 0
                    }).ToList();
                var list = rows.Select(p => new IXTETOR.Products.ProductsListViewBriefData
                {
                    SKU = p.SKU,
                    Description = p.Description,
                    IncVatPrice = (double)Maths.RoundedIncTaxPrice(p.CostPrice, p.Margin, p.Rate, 1),
                    StockLevels = p.Allocatable == true ? ((p.StockLevel ?? 0) - p.Allocated) + "/" + (p.StockLevel ?? 0) : (p.StockLevel ?? 0).ToString()
                }).ToList();
                return Helpers.SerialiseToJson(list);
            }
        }

        // ---- tax rate changes ----

        /// <summary>When a tax rate changes, the retail and trade margins of the products at that rate change so their prices with tax stay as they were.</summary>
        [WebGet]
        public string Tax_UpdateProductMarginOnTaxChange(int TaxId, decimal OldRate, decimal NewRate)
        {
            using (var db = new PelviriaEntities())
            {
                foreach (var product in db.Products.Where(p => p.TaxId == TaxId).ToList())
                {
                    product.RetailMargin = MarginKeepingGross(product.RetailMargin, (double)OldRate, (double)NewRate);
                    product.TradeMargin = MarginKeepingGross(product.TradeMargin, (double)OldRate, (double)NewRate);
                }
                db.SaveChanges();
            }
            return null;
        }

        /// <summary>
        /// The margin that gives the same price with tax at the new rate: the price ex tax is cost * 100 / (100 - margin), so
        /// (100 - margin') = (100 - margin) * (100 + new) / (100 + old). No margin stays none.
        /// </summary>
        public static double? MarginKeepingGross(double? margin, double oldRate, double newRate) =>
            margin == null ? (double?)null : 100.0 - (100.0 - margin.Value) * (100.0 + newRate) / (100.0 + oldRate);
    }
}
