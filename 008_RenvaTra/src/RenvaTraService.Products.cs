namespace RenvaTra
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.ServiceModel.Web;
    using IXTETOR;
    using IXTETOR.classes.Compression;
    using IXTETOR.Data.Products;
    using AllocationData = IXTETOR.Products.StockControl.AllocationData;
    using RawImage = IXTETOR.Products.Info.Images.RawImage;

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

        /// <summary>The stock not allocated to orders or to lines not yet saved; ExcludeOrderNo (when not 0) leaves that order's allocations out.</summary>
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
                .Where(a => a.Sku == sku && (excludeOrderNo == 0 || !db.OrderDetails.Any(od => od.OrderDetailsId == a.OrderDetailsId && od.OrderNo == excludeOrderNo)))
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

        /// <summary>
        /// Adds a copy of each listed product (JSON list of SKUs) under a new SKU, as 022's Products.CopyOld copies one: no stock,
        /// unpublished, not discontinued, no location, " (Copy)" on the description, added and stock-checked now, with a copy
        /// of its (first) product info and that info's images.
        /// </summary>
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
                    copy.StockLevel = 0;
                    copy.Published = copy.Discontinued = false;
                    copy.LocationId = null;
                    copy.Description += (copy.Description?.Length ?? 0) < 248 ? " (Copy)" : string.Empty;
                    copy.DateAddedToPelviria = copy.LastStockCheckDate = DateTime.Now;
                    db.Products.Add(copy);
                    var info = db.ProductInfo.Where(i => i.SKU == sku).OrderBy(i => i.ProductInfoId).FirstOrDefault();
                    if (info == null) continue;
                    var infoCopy = new ProductInfo { Description = info.Description, Product = copy };
                    db.ProductInfo.Add(infoCopy);
                    db.SaveChanges();
                    foreach (var image in db.ProductInfoImages.Where(i => i.ProductInfoId == info.ProductInfoId).ToList())
                        db.ProductInfoImages.Add(new ProductInfoImage { ProductInfoId = infoCopy.ProductInfoId, ImageName = image.ImageName, SortOrder = image.SortOrder });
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

        // ---- settings applied to every product ----

        [WebGet]
        public bool Products_UpdateAllProductsAutoPurchase(bool autoPurchasee)
        {
            using (var db = new PelviriaEntities())
            {
                foreach (var product in db.Products)
                    product.AutoPurchase = autoPurchasee;
                db.SaveChanges();
            }
            return true;
        }

        [WebGet]
        public bool Products_UpdateAllProductsCostPriceChangesSellPrice(bool costPriceChangesSellPrice)
        {
            using (var db = new PelviriaEntities())
            {
                foreach (var product in db.Products)
                    product.CostPriceChangesSellPrice = costPriceChangesSellPrice;
                db.SaveChanges();
            }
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

        /// <summary>The product list's column names (frmStock) that are not the names of the list row's properties.</summary>
        private static readonly Dictionary<string, string> ProductListColumns = new Dictionary<string, string>
        {
            ["ID"] = "SKU", ["OurSKU"] = "OurStockCode", ["Manufacturer"] = "ManufacturerName", ["SubType"] = "SubCategory", ["Supplier"] = "SupplierName",
            ["IncVatPrice"] = "RetailIncVatPrice", ["LastPricedDate"] = "PriceChangeDate", ["LastStockCheckDate"] = "LastStockCheck", ["IsPublished"] = "Published",
            ["AllocFreeStock"] = "Allocated", ["ManuSKU"] = "ManufacturerStockCode", ["MinStock"] = "MinStockLevel", ["SupplierSKU"] = "SupplierStockCode",
            ["EAN"] = "EANCode", ["ReorderQty"] = "OrderAmount", ["ShippingWeight"] = "Weight"
        };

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
                    p.WebInfoPresent, ConditionName = p.ProductCondition.Description, p.ConditionDescription, p.Tags, p.AssemblyIdDefaultVersion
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
                        ConditionName = p.ConditionName, ConditionDescription = p.ConditionDescription, Tags = p.Tags,
                        AssemblyIdDefaultVersion = p.AssemblyIdDefaultVersion
                    };
                }).ToList();
                var page = SortByColumn(db, list, SortColumn, SortDirection, r => r.SKU, ProductListColumns).Skip(StartIndex).Take(Math.Max(0, EndIndex - StartIndex)).ToList();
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

        // ---- blobs, assemblies ----

        /// <summary>The value the client left as a blob, taken out of the store (the client adds one for each call).</summary>
        private static string TakeBlob(PelviriaEntities db, int blobId)
        {
            var blob = db.BlobTransfers.FirstOrDefault(b => b.BlobId == blobId);
            if (blob == null) return null;
            db.BlobTransfers.Remove(blob);
            db.SaveChanges();
            return blob.Blob;
        }

        /// <summary>Products_AllocateStock with the allocations left as a blob (URL-encoded JSON of List of AllocationData).</summary>
        [WebGet]
        public string Products_AllocateStockByBlob(int blobId)
        {
            string json;
            using (var db = new PelviriaEntities())
                json = TakeBlob(db, blobId);
            return Products_AllocateStock(System.Web.HttpUtility.UrlDecode(json ?? ""));
        }

        private static IXTETOR.db.Assembly ClientAssembly(Assembly a) => new IXTETOR.db.Assembly
        {
            Id = a.Id, SKU = a.SKU, VersionNumber = a.VersionNumber, Description = a.Description, IsEnabled = a.IsEnabled,
            CostPrice = a.CostPrice, TradeMargin = a.TradeMargin, RetailMargin = a.RetailMargin
        };

        /// <summary>The components of an assembly version, each sub-assembly with its own components below it (a version met again on the way down is not opened again).</summary>
        private static List<AssemblyComponentDto> AssemblyComponents(PelviriaEntities db, int assemblyId, HashSet<int> opened)
        {
            var list = new List<AssemblyComponentDto>();
            if (!opened.Add(assemblyId)) return list;
            var rows = (from c in db.AssembliesComponents
                        where c.ParentAssemblyId == assemblyId
                        join p in db.Products on c.ComponentSKU equals p.SKU into ps
                        from p in ps.DefaultIfEmpty()
                        join v in db.Assemblies on c.SubAssemblyId equals (int?)v.Id into vs
                        from v in vs.DefaultIfEmpty()
                        orderby c.Id
                        select new { c, Description = p.Description, ProductCost = p.CostPrice, Manufacturer = p.Manufacturer.Name, Version = v }).ToList();
            foreach (var r in rows)
                list.Add(new AssemblyComponentDto
                {
                    Component = new AssemblyComponentWithDescription
                    {
                        AssembliesComponent = new IXTETOR.db.AssembliesComponent { Id = r.c.Id, ParentAssemblyId = r.c.ParentAssemblyId, ComponentSKU = r.c.ComponentSKU, SubAssemblyId = r.c.SubAssemblyId, Qty = r.c.Qty },
                        Description = r.Description,
                        CostPrice = r.Version != null ? r.Version.CostPrice : r.ProductCost ?? 0m,
                        VersionDescription = r.Version == null ? null : $"Version {r.Version.VersionNumber} ({r.Version.Description})",
                        Manufacturer = r.Manufacturer
                    },
                    AssembliesComponents = r.c.SubAssemblyId != null ? AssemblyComponents(db, r.c.SubAssemblyId.Value, new HashSet<int>(opened)) : new List<AssemblyComponentDto>()
                });
            return list;
        }

        private static AssemblyVersionDto AssemblyVersion(PelviriaEntities db, Assembly a) => new AssemblyVersionDto
        {
            AssemblyVersion = ClientAssembly(a),
            Components = AssemblyComponents(db, a.Id, new HashSet<int>()),
            HasRelatedOrders = db.OrderDetails.Any(od => od.AssemblyId == a.Id)
        };

        private static List<AssemblyVersionDto> AssemblyVersions(PelviriaEntities db, int sku) =>
            db.Assemblies.Where(a => a.SKU == sku).OrderBy(a => a.VersionNumber).ToList().Select(a => AssemblyVersion(db, a)).ToList();

        /// <summary>Every assembly version of the product with its components (JSON of List of AssemblyVersionDto).</summary>
        [WebGet]
        public string Products_GetAssemblyProductsAllVersions(int sku)
        {
            using (var db = new PelviriaEntities())
                return Helpers.SerialiseToJson(AssemblyVersions(db, sku));
        }

        /// <summary>One assembly version of the product (JSON of AssemblyVersionDto); versionAssemblyId 0 names the product's default version.</summary>
        [WebGet]
        public string Products_GetAssemblyProductsSpecificVersion(int sku, int versionAssemblyId)
        {
            using (var db = new PelviriaEntities())
            {
                if (versionAssemblyId == 0)
                    versionAssemblyId = db.Products.Where(p => p.SKU == sku).Select(p => p.AssemblyIdDefaultVersion).FirstOrDefault() ?? 0;
                var version = db.Assemblies.FirstOrDefault(a => a.SKU == sku && a.Id == versionAssemblyId);
                return version == null ? null : Helpers.SerialiseToJson(AssemblyVersion(db, version));
            }
        }

        /// <summary>
        /// Saves the product's assembly versions as sent (a compressed blob of URL-encoded JSON of List of AssemblyVersionDto): new
        /// versions are added, the others updated, and each version's components become its root components as sent. Answers
        /// the versions as stored (JSON of List of AssemblyVersionDto), so new versions carry their ids.
        /// </summary>
        [WebGet]
        public string Products_UpdateAssemblyProductsAllVersions(int blobId)
        {
            using (var db = new PelviriaEntities())
            {
                var json = System.Web.HttpUtility.UrlDecode(new StringCompressor().DecompressString(TakeBlob(db, blobId)));
                var versions = Helpers.DeserialiseFromJson<List<AssemblyVersionDto>>(json) ?? new List<AssemblyVersionDto>();
                int sku = 0;
                foreach (var dto in versions)
                {
                    var sent = dto.AssemblyVersion;
                    sku = sent.SKU;
                    var version = db.Assemblies.FirstOrDefault(a => a.Id == sent.Id && sent.Id > 0);
                    if (version == null) db.Assemblies.Add(version = new Assembly());
                    version.SKU = sent.SKU;
                    version.VersionNumber = sent.VersionNumber;
                    version.Description = sent.Description;
                    version.IsEnabled = sent.IsEnabled;
                    version.CostPrice = sent.CostPrice;
                    version.TradeMargin = sent.TradeMargin;
                    version.RetailMargin = sent.RetailMargin;
                    db.SaveChanges();
                    db.AssembliesComponents.RemoveRange(db.AssembliesComponents.Where(c => c.ParentAssemblyId == version.Id));
                    foreach (var component in (dto.Components ?? new List<AssemblyComponentDto>()).Select(c => c.Component.AssembliesComponent))
                        db.AssembliesComponents.Add(new AssembliesComponent
                        {
                            ParentAssemblyId = version.Id,
                            ComponentSKU = component.ComponentSKU,
                            SubAssemblyId = component.SubAssemblyId == 0 ? null : component.SubAssemblyId,
                            Qty = component.Qty
                        });
                    db.SaveChanges();
                }
                return Helpers.SerialiseToJson(AssemblyVersions(db, sku));
            }
        }

        /// <summary>Deletes the product's assembly version with its components; a product whose default it was is left with none.</summary>
        [WebGet]
        public string Products_DeleteAssemblyVersion(int sku, int versionNumber)
        {
            using (var db = new PelviriaEntities())
            {
                foreach (var version in db.Assemblies.Where(a => a.SKU == sku && a.VersionNumber == versionNumber).ToList())
                {
                    db.AssembliesComponents.RemoveRange(db.AssembliesComponents.Where(c => c.ParentAssemblyId == version.Id));
                    foreach (var product in db.Products.Where(p => p.AssemblyIdDefaultVersion == version.Id).ToList())
                        product.AssemblyIdDefaultVersion = null;
                    db.Assemblies.Remove(version);
                }
                db.SaveChanges();
            }
            return null;
        }

        /// <summary>
        /// The assembly versions that hold any of the listed versions as a sub-assembly (JSON list of assembly ids in; compressed
        /// JSON of List of ProductsRelatedAssembliesDto out).
        /// </summary>
        [WebGet]
        public string Products_GetProductsRelatedAssembliesDto(string assemblyVersionsList)
        {
            var ids = Helpers.DeserialiseFromJson<List<int>>(assemblyVersionsList) ?? new List<int>();
            using (var db = new PelviriaEntities())
            {
                var rows = (from c in db.AssembliesComponents
                            where c.SubAssemblyId != null && ids.Contains(c.SubAssemblyId.Value)
                            join sub in db.Assemblies on c.SubAssemblyId equals (int?)sub.Id
                            join parent in db.Assemblies on c.ParentAssemblyId equals parent.Id
                            join p in db.Products on parent.SKU equals p.SKU
                            select new { p.SKU, p.Description, This = sub.VersionNumber, ThisDescription = sub.Description, UsedIn = parent.VersionNumber, UsedInDescription = parent.Description })
                           .Distinct().ToList();
                var list = rows.Select(r => new ProductsRelatedAssembliesDto
                {
                    Sku = r.SKU,
                    Description = r.Description,
                    ThisAssemblyVersion = $"Version {r.This} ({r.ThisDescription})",
                    UsedInAssemblyVersion = $"Version {r.UsedIn} ({r.UsedInDescription})"
                }).ToList();
                return new StringCompressor().CompressString(Helpers.SerialiseToJson(list));
            }
        }

        /// <summary>Whether putting the source product into the destination's assembly would make it contain itself: the source is the destination, or holds it somewhere below in any version.</summary>
        [WebGet]
        public bool Products_ProductContainsItself(int sourceProductSku, int destinationProductSku)
        {
            using (var db = new PelviriaEntities())
            {
                var components = (from c in db.AssembliesComponents
                                  join a in db.Assemblies on c.ParentAssemblyId equals a.Id
                                  select new { a.SKU, c.ComponentSKU }).ToList()
                                 .ToLookup(x => x.SKU, x => x.ComponentSKU);
                return ContainsSku(sourceProductSku, destinationProductSku, sku => components[sku]);
            }
        }

        /// <summary>Whether the product is, or holds at any depth, the SKU sought (each product is opened once, so a loop already stored ends the search).</summary>
        public static bool ContainsSku(int sku, int soughtSku, Func<int, IEnumerable<int>> componentSkusOf)
        {
            var seen = new HashSet<int>();
            var pending = new Stack<int>();
            pending.Push(sku);
            while (pending.Count > 0)
            {
                var current = pending.Pop();
                if (current == soughtSku) return true;
                if (!seen.Add(current)) continue;
                foreach (var component in componentSkusOf(current)) pending.Push(component);
            }
            return false;
        }

        /// <summary>Whether more than one assembly version of the product is enabled (the order editor asks which one to use).</summary>
        [WebGet]
        public bool Products_ProductHasMultipleActiveAssemblyVersions(int productSku)
        {
            using (var db = new PelviriaEntities())
                return db.Assemblies.Count(a => a.SKU == productSku && a.IsEnabled) > 1;
        }

        // ---- product images (ProductInfoImages name them; the images lie in the server's Images folder) ----

        private static string ImagesFolder => System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Images");

        /// <summary>The stored image by name, shrunk to fit width x height when both are given (0: as stored); null when there is no such file.</summary>
        private static RawImage ReadImage(string name, int? sortOrder, int width, int height)
        {
            var path = System.IO.Path.Combine(ImagesFolder, System.IO.Path.GetFileName(name ?? ""));
            if (!System.IO.File.Exists(path)) return null;
            var bytes = System.IO.File.ReadAllBytes(path);
            var size = bytes.Length;
            if (width > 0 && height > 0)
                bytes = Shrunk(bytes, width, height);
            return new RawImage { Name = name, Bytes = bytes, ImageSizeBytes = size, SortOrder = sortOrder };
        }

        private static byte[] Shrunk(byte[] bytes, int width, int height)
        {
            using (var source = System.Drawing.Image.FromStream(new System.IO.MemoryStream(bytes)))
            {
                var scale = Math.Min((double)width / source.Width, (double)height / source.Height);
                if (scale >= 1) return bytes;
                using (var thumbnail = new System.Drawing.Bitmap(source, Math.Max(1, (int)(source.Width * scale)), Math.Max(1, (int)(source.Height * scale))))
                using (var output = new System.IO.MemoryStream())
                {
                    thumbnail.Save(output, System.Drawing.Imaging.ImageFormat.Png);
                    return output.ToArray();
                }
            }
        }

        /// <summary>The product info's images in their order, each shrunk to fit width x height (compressed JSON of List of RawImage).</summary>
        [WebGet]
        public string Products_GetImages(int productInfoId, int width, int height)
        {
            using (var db = new PelviriaEntities())
            {
                var rows = db.ProductInfoImages.Where(i => i.ProductInfoId == productInfoId).OrderBy(i => i.SortOrder).ToList();
                var images = rows.Select(i => ReadImage(i.ImageName, i.SortOrder, width, height)).Where(i => i != null).ToList();
                return new StringCompressor().CompressString(Helpers.SerialiseToJson(images));
            }
        }

        /// <summary>One image by name (XML of RawImage, of null for none).</summary>
        [WebGet]
        public string Products_GetImageByName(string name, int width, int height)
        {
            using (var db = new PelviriaEntities())
            {
                var sortOrder = db.ProductInfoImages.Where(i => i.ImageName == name).Select(i => i.SortOrder).FirstOrDefault();
                var image = ReadImage(name, sortOrder, width, height);
                return Helpers.Serialise(image, typeof(RawImage));
            }
        }

        /// <summary>
        /// Sets the product info's images to those sent (a compressed blob of JSON of Info.Images.SavedImages): images sent with
        /// bytes are written, those no longer sent are removed, and each keeps its sort order.
        /// </summary>
        [WebGet]
        public string Products_SaveImages(int blobId)
        {
            using (var db = new PelviriaEntities())
            {
                var saved = Helpers.DeserialiseFromJson<IXTETOR.Products.Info.Images.SavedImages>(new StringCompressor().DecompressString(TakeBlob(db, blobId)));
                if (saved == null) return null;
                var images = saved.Images ?? new List<RawImage>();
                System.IO.Directory.CreateDirectory(ImagesFolder);
                var rows = db.ProductInfoImages.Where(i => i.ProductInfoId == saved.ProductInfoId).ToList();
                foreach (var row in rows.Where(r => images.All(i => i.Name != r.ImageName)))
                {
                    db.ProductInfoImages.Remove(row);
                    System.IO.File.Delete(System.IO.Path.Combine(ImagesFolder, System.IO.Path.GetFileName(row.ImageName)));
                }
                foreach (var image in images)
                {
                    if (image.Bytes != null)
                        System.IO.File.WriteAllBytes(System.IO.Path.Combine(ImagesFolder, System.IO.Path.GetFileName(image.Name)), image.Bytes);
                    var row = rows.FirstOrDefault(r => r.ImageName == image.Name);
                    if (row == null)
                        db.ProductInfoImages.Add(row = new ProductInfoImage { ProductInfoId = saved.ProductInfoId, ImageName = image.Name });
                    row.SortOrder = image.SortOrder;
                }
                db.SaveChanges();
            }
            return null;
        }

        /// <summary>
        /// Writes the images still held in the database (ProductInfo.Image) to the Images folder as images of their product info,
        /// named SKU_ProductInfoId.png, after any images it already has.
        /// </summary>
        [WebGet]
        public bool Products_DumpToDisk()
        {
            using (var db = new PelviriaEntities())
            {
                System.IO.Directory.CreateDirectory(ImagesFolder);
                foreach (var info in db.ProductInfo.Where(i => i.Image != null).ToList())
                {
                    var name = $"{info.SKU}_{info.ProductInfoId}.png";
                    System.IO.File.WriteAllBytes(System.IO.Path.Combine(ImagesFolder, name), info.Image);
                    if (!db.ProductInfoImages.Any(i => i.ProductInfoId == info.ProductInfoId && i.ImageName == name))
                        db.ProductInfoImages.Add(new ProductInfoImage
                        {
                            ProductInfoId = info.ProductInfoId,
                            ImageName = name,
                            SortOrder = (db.ProductInfoImages.Where(i => i.ProductInfoId == info.ProductInfoId).Max(i => i.SortOrder) ?? -1) + 1
                        });
                    db.SaveChanges();
                }
            }
            return true;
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

        /// <summary>Puts every product on the default tax rate (the company has become VAT registered).</summary>
        [WebGet]
        public bool Products_UpdateDefaultTaxId(int DefaultTaxId)
        {
            using (var db = new PelviriaEntities())
            {
                db.Products.ToList().ForEach(p => p.TaxId = DefaultTaxId);
                db.SaveChanges();
            }
            return true;
        }

        /// <summary>
        /// The margin that gives the same price with tax at the new rate: the price ex tax is cost * 100 / (100 - margin), so
        /// (100 - margin') = (100 - margin) * (100 + new) / (100 + old). No margin stays none.
        /// </summary>
        public static double? MarginKeepingGross(double? margin, double oldRate, double newRate) =>
            margin == null ? (double?)null : 100.0 - (100.0 - margin.Value) * (100.0 + newRate) / (100.0 + oldRate);
    }
}
