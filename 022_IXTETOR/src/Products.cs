/*
 * Handles the core product operations. These include reading single fields of a product by SKU,
 * changing stock, cost, publication and category data, and finding products by any of their codes.
 * They also feed the paged product lists. Simple reads and writes use LINQ queries on Products and
 * related sets with UpdateObject, AddToProducts or DeleteObject followed by SaveChanges. List
 * paging, counts, allocation figures, bulk flag changes, copying and reseeding call named service
 * operations through ctx.Execute with a relative URI, and mostly parse a string reply.
 * Single-value getters generally map an unknown product or a null column to 0 or false, whereas
 * update methods expect the SKU to exist. Every method takes an optional context and rethrows
 * failures through Exceptions.TranslatedException.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using System.Windows.Forms;
using System.Windows;
using System.Data.SqlClient;
using System.Drawing.Imaging;
using System.Data.Entity;
using IXTETOR.db;
using System.Net.Http;
using System.Xml.Serialization;


namespace IXTETOR
{
    public static partial class Products
    {
        /// <summary>
        /// One row of the main product list, filled by deserialising the JSON reply of
        /// Products_VirtualListViewData2.
        /// </summary>
        public class ProductsListViewData
        {
            public int SKU { get; set; }
            public string OurStockCode { get; set; }
            public string ManufacturerName { get; set; }
            public string SubCategory { get; set; }
            public int? CategoryId { get; set; }
            public int? SubcategoryId { get; set; }
            public string Description { get; set; }
            public double RetailPrice { get; set; }
            public double TradePrice { get; set; }
            public double RetailIncVatPrice { get; set; }
            public int? StockLevel { get; set; }
            public DateTime? PriceChangeDate { get; set; }
            public int? MinStockLevel { get; set; }
            public bool? Discontinued { get; set; }
            public string SupplierName { get; set; }
            public bool? Published { get; set; }
            public int Allocated { get; set; }
            public string Category { get; set; }
            public string ManufacturerStockCode { get; set; }
            public double? CostPrice { get; set; }
            public string Comments { get; set; }
            public string SupplierStockCode { get; set; }
            public string EANCode { get; set; }
            public double? RetailMargin { get; set; }
            public double? TradeMargin { get; set; }
            public bool ReorderWhenLow { get; set; }
            public int? OrderAmount { get; set; }
            public int? ManufacturerId { get; set; }
            public DateTime? LastStockCheck { get; set; }
            public int? SupplierId { get; set; }
            public int? TaxId { get; set; }
            public double? TaxRate { get; set; }
            public double LoyaltyPoints { get; set; }
            public double? Weight { get; set; }
            public string Location { get; set; }
            public bool? WebInfoPresent { get; set; }
            public string ConditionName { get; set; }
            public string ConditionDescription { get; set; }
            public string Tags { get; set; }

            public int? AssemblyIdDefaultVersion { get; set; }
        }


        /// <summary>
        /// Stock figures deserialised from the reply of Products_FreeStockOrderDetails.
        /// </summary>
        public class FreeStockOrderDetailsData
        {
            public int SKU { get; set; }
            public int FreeStockLevel { get; set; }
            public int StockLevel { get; set; }
            public Boolean IsAllocatable { get; set; }
            public int AllocatedStock { get; set; }
            public int OrderDetailsId { get; set; }
        }

        /// <summary>
        /// Sends the flag as 1 or 0 in the query string of Products_UpdateAllProductsAutoPurchase.
        /// The change is made by the service operation, not through entities tracked by ctx, and
        /// the returned value is not read.
        /// </summary>
        public static void UpdateAllProductsAutoPurchase(bool autoPurchasee, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                ctx.Execute<bool>(new Uri($"Products_UpdateAllProductsAutoPurchase?autoPurchasee={(autoPurchasee ? 1 : 0)}", UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Same pattern for the cost-price-changes-sell-price flag: true is sent as 1 and false as
        /// 0, and the service operation makes the change.
        /// </summary>
        public static void UpdateAllProductsCostPriceChangesSellPrice(bool costPriceChangesSellPrice, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                ctx.Execute<bool>(new Uri($"Products_UpdateAllProductsCostPriceChangesSellPrice?costPriceChangesSellPrice={(costPriceChangesSellPrice ? 1 : 0)}", UriKind.Relative));

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }

        /// <summary>
        /// Returns the commodity code whose Id equals id, or null when none does.
        /// </summary>
        public static ProductCommodityCode GetCommodityCode(int? id, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                return ctx.ProductCommodityCodes.Where(c => c.Id == id).FirstOrDefault();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Projects the nullable StockLevel, so an unknown SKU and a null level both give 0.
        /// </summary>
        public static int StockLevel(int SKU, PelviriaEntities ctx = null)
        {
            int? stockLevel;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                stockLevel = (from p in ctx.Products where p.SKU == SKU select p.StockLevel).FirstOrDefault();

                if (stockLevel == null)
                    return 0;
                else
                    return (int)stockLevel;

            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// True when at least one product has the SKU; rows are counted, not loaded.
        /// </summary>
        public static bool Exists(int SKU, PelviriaEntities ctx = null)
        {
            int count;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                count = ctx.Products.Where(p => p.SKU == SKU).Count();

                return count > 0;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }

        }

        /// <summary>
        /// True only when the product is marked Discontinued == true, so a null flag counts as not
        /// discontinued.
        /// </summary>
        public static bool Discontinued(int SKU, PelviriaEntities ctx = null)
        {
            int count;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                count = ctx.Products.Where(p => p.SKU == SKU && p.Discontinued == true).Count();

                return count > 0;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the product's Allocatable flag, with false for an unknown SKU or a null flag.
        /// The whole entity is loaded to read it.
        /// </summary>
        public static bool StockControlEnabled(int SKU, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                var product = ctx.Products.Where(x => x.SKU == SKU).FirstOrDefault();
                if (product == null)
                    return false;

                return product.Allocatable.GetValueOrDefault();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Sets a Timeout of 300 on the context, which stays in force for later calls sharing it.
        /// The search string is escaped for the URL and wrapped in single quotes as a literal, and
        /// the booleans are sent as 1 or 0. The reply is a string holding the count, and null
        /// becomes 0.
        /// </summary>
        public static int VirtualListViewItemsCount(string SearchString, int CategoryFilter, int SubCategoryFilter, bool ShowDiscontinued, bool ShowInStockOnly, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                ctx.Timeout = 300;
                SearchString = Helpers.EscapeSpecialCharactersUrl(SearchString);
                var result = ctx.Execute<string>(new Uri($"Products_VirtualListViewCount?&SearchString='{SearchString}'&CategoryFilter={CategoryFilter}&SubCategoryFilter={SubCategoryFilter}&ShowDiscontinued={(ShowDiscontinued ? 1 : 0)}&ShowInStockOnly={(ShowInStockOnly ? 1 : 0)}", UriKind.Relative)).SingleOrDefault();
                if (result == null)
                    return 0;
                else
                    return Convert.ToInt32(result);
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Fetches the rows for the range StartIndex to EndIndex under the current filters and
        /// sort, as JSON from Products_VirtualListViewData2. SearchString is trimmed before
        /// escaping, so it must not be null. A null reply gives null rather than an empty list,
        /// which callers need to check for.
        /// </summary>
        public static List<ProductsListViewData> VirtualListViewData(int StartIndex, int EndIndex, string SearchString, int CategoryFilter, int SubCategoryFilter, bool ShowDiscontinued, bool ShowInStockOnly, int SortColumn, int SortDirection, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                ctx.Timeout = 300;
                SearchString = SearchString.Trim();
                SearchString = Helpers.EscapeSpecialCharactersUrl(SearchString);
                var result = ctx.Execute<string>(new Uri($"Products_VirtualListViewData2?StartIndex={StartIndex}&EndIndex={EndIndex}&SearchString='{SearchString}'&CategoryFilter={CategoryFilter}&SubCategoryFilter={SubCategoryFilter}&ShowDiscontinued={(ShowDiscontinued ? 1 : 0)}&ShowInStockOnly={(ShowInStockOnly ? 1 : 0)}&SortColumn={SortColumn}&SortDirection={SortDirection}", UriKind.Relative)).SingleOrDefault();
                if (result == null)
                    return null;
                else
                    return (List<ProductsListViewData>)Helpers.DeserialiseFromJson<List<ProductsListViewData>>(result);

            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Resolves any product code to its SKU. The string is converted with Helpers.ToInteger for
        /// the numeric SKU comparison, and also compared as text against OurStockCode,
        /// ManufacturerStockCode, SupplierStockCode and EANCode. Only products with Discontinued
        /// false are considered; when several match, the first one the query yields is returned,
        /// and no match gives 0. MatchingSKUCount applies the same filter to tell whether the
        /// answer is unique.
        /// </summary>
        public static int GetSKUFromAnyOtherSKU(string SKU, PelviriaEntities ctx = null)
        {
            int iSKU;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                iSKU = Helpers.ToInteger(SKU);
                int? result = (from p in ctx.Products
                               where (p.SKU == iSKU || p.OurStockCode == SKU || p.ManufacturerStockCode == SKU || p.SupplierStockCode == SKU || p.EANCode == SKU) && p.Discontinued == false
                               select p.SKU).FirstOrDefault();

                return result == null ? 0 : (int)result;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Same lookup as GetSKUFromAnyOtherSKU without the Discontinued filter, so discontinued
        /// products can be returned.
        /// </summary>
        public static int GetSkuFromAnyOtherSkuIncludeDiscontinued(string SKU, PelviriaEntities ctx = null)
        {
            int iSKU;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                iSKU = Helpers.ToInteger(SKU);
                int? result = (from p in ctx.Products
                               where (p.SKU == iSKU || p.OurStockCode == SKU || p.ManufacturerStockCode == SKU || p.SupplierStockCode == SKU || p.EANCode == SKU)
                               select p.SKU).FirstOrDefault();

                return result == null ? 0 : (int)result;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Counts products that match the code under the same conditions as GetSKUFromAnyOtherSKU.
        /// A count above 1 means that method's answer is one of several.
        /// </summary>
        public static int MatchingSKUCount(string SKU, PelviriaEntities ctx = null)
        {
            int iSKU;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                iSKU = Helpers.ToInteger(SKU);
                int count = (from p in ctx.Products
                              where (p.SKU == iSKU || p.OurStockCode == SKU || p.ManufacturerStockCode == SKU || p.SupplierStockCode == SKU || p.EANCode == SKU) && p.Discontinued == false
                               select p.SKU).Count();

                return count;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Count counterpart of GetSkuFromAnyOtherSkuIncludeDiscontinued, with discontinued
        /// products included.
        /// </summary>
        public static int MatchingSKUCountIncludeDiscontinued(string SKU, PelviriaEntities ctx = null)
        {
            int iSKU;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                iSKU = Helpers.ToInteger(SKU);
                int count = (from p in ctx.Products
                               where  (p.SKU == iSKU || p.OurStockCode == SKU || p.ManufacturerStockCode == SKU || p.SupplierStockCode == SKU || p.EANCode == SKU)
                               select p.SKU).Count();

                return count;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Loads the product, overwrites CostPrice and saves; the SKU must exist. Margins are left
        /// untouched, so the prices that RetailPriceExTax and TradePriceExTax compute follow the
        /// new cost.
        /// </summary>
        public static void UpdateCostPrice(int SKU, decimal CostPrice, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                Product product = (from p in ctx.Products where p.SKU == SKU select p).FirstOrDefault<Product>();
                product.CostPrice = CostPrice;
                ctx.UpdateObject(product);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Counts products other than SKU -100.
        /// </summary>
        public static int Count(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                return (from p in ctx.Products where p.SKU != -100 select p).Count();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// A null cost and an unknown SKU both give 0.
        /// </summary>
        public static decimal CostPrice(int SKU, PelviriaEntities ctx = null)
        {
            decimal? costPrice;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                costPrice = (from p in ctx.Products where p.SKU == SKU select p.CostPrice).FirstOrDefault();

                return costPrice == null ? 0 : (decimal)costPrice;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the product's TaxId, or 0 when the SKU is unknown or the column is null.
        /// </summary>
        public static int TaxId(int SKU, PelviriaEntities ctx = null)
        {
            int? taxId;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                taxId = (from p in ctx.Products where p.SKU == SKU select p.TaxId).FirstOrDefault();
                return taxId == null ? 0 : (int)taxId;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// With AddToExistingStockLevel true, the argument is a change rather than a total: a
        /// stored level of 10 (null counts as 0) and StockLevel -3 give 7. Otherwise the stored
        /// level is replaced. The product must exist.
        /// </summary>
        public static void UpdateStockLevel(int SKU, int StockLevel, bool AddToExistingStockLevel = false, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                Product product = (from p in ctx.Products where p.SKU == SKU select p).FirstOrDefault<Product>();

                var newStockLevel = StockLevel;
                if (AddToExistingStockLevel)
                    newStockLevel = product.StockLevel.GetValueOrDefault() + StockLevel;

                product.StockLevel = newStockLevel;
                ctx.UpdateObject(product);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Uses SingleOrDefault, so a SKU matching more than one row throws, and the exception is
        /// rethrown in translated form. An unknown SKU or a null flag gives false.
        /// </summary>
        public static bool Published(int SKU, PelviriaEntities ctx = null)
        {
            bool? published;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                published = (from p in ctx.Products where p.SKU == SKU select p.Published).SingleOrDefault();

                return published == null ? false : (bool)published;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Same pattern as Published, for the Allocatable flag.
        /// </summary>
        public static bool Allocatable(int SKU, PelviriaEntities ctx = null)
        {
            bool? allocatable;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                allocatable = (from p in ctx.Products where p.SKU == SKU select p.Allocatable).SingleOrDefault();

                return allocatable == null ? false : (bool)allocatable;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Sets one product's Published flag and saves; the SKU must exist.
        /// </summary>
        public static void UpdatePublished(int SKU, bool Published, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                Product product = (from p in ctx.Products where p.SKU == SKU select p).FirstOrDefault<Product>();

                product.Published = Published;
                ctx.UpdateObject(product);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Asks Products_Allocated for the allocated quantity. An empty reply gives 0 through
        /// SingleOrDefault.
        /// </summary>
        public static int Allocated(int SKU, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

            return ctx.Execute<int>(new Uri($"Products_Allocated?SKU={SKU}", UriKind.Relative)).SingleOrDefault();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Fetches the string reply for the order and deserialises it from JSON into a list of
        /// FreeStockOrderDetailsData.
        /// </summary>
        public static List<FreeStockOrderDetailsData> FreeStockOrderDetails(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                var result = ctx.Execute<string>(new Uri($"Products_FreeStockOrderDetails?orderNo={orderNo}", UriKind.Relative)).SingleOrDefault();

                return Helpers.DeserialiseFromJson<List<FreeStockOrderDetailsData>>(result);
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Reads cost and retail margin in one projection, replaces nulls with 0 and passes both to
        /// Maths.RoundedExTaxPrice. The projection is dereferenced, so the product must exist. A
        /// null margin is priced as a margin of 0.
        /// </summary>
        public static double RetailPriceExTax(int SKU, PelviriaEntities ctx = null)
        {
            decimal? costPrice;
            double? retailMargin;
            double? retailPriceExTax;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                var product = (from p in ctx.Products where p.SKU == SKU select new { p.CostPrice, p.RetailMargin }).FirstOrDefault();

                costPrice = product.CostPrice;
                retailMargin = product.RetailMargin;

                if (costPrice == null)
                    costPrice = 0;

                if (retailMargin == null)
                    retailMargin = 0;

                retailPriceExTax = Maths.RoundedExTaxPrice((double?)costPrice, (double)retailMargin);
                return (double)retailPriceExTax;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Trade counterpart of RetailPriceExTax, using TradeMargin, with the same null-to-0
        /// handling and the same need for the product to exist.
        /// </summary>
        public static double TradePriceExTax(int SKU, PelviriaEntities ctx = null)
        {
            decimal? costPrice;
            double? tradeMargin;
            double? tradePriceExTax;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                var product = (from p in ctx.Products where p.SKU == SKU select new { p.CostPrice, p.TradeMargin }).FirstOrDefault();

                costPrice = product.CostPrice;
                tradeMargin = product.TradeMargin;

                if (costPrice == null)
                    costPrice = 0;

                if (tradeMargin == null)
                    tradeMargin = 0;

                tradePriceExTax = Maths.RoundedExTaxPrice((double?)costPrice, (double)tradeMargin);
                return (double)tradePriceExTax;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Uses a scalar projection, so an unknown SKU gives 0 here, whereas TradeMargin projects
        /// an object and needs the SKU to exist.
        /// </summary>
        public static double RetailMargin(int SKU, PelviriaEntities ctx = null)
        {
            double? retailMargin;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                retailMargin = (from p in ctx.Products where p.SKU == SKU select p.RetailMargin).FirstOrDefault();

                return retailMargin == null ? 0 : (double)retailMargin;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Projects into an anonymous object and dereferences it, so the SKU must exist. A null
        /// margin gives 0.
        /// </summary>
        public static double TradeMargin(int SKU, PelviriaEntities ctx = null)
        {
            double? tradeMargin;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                tradeMargin = (from p in ctx.Products where p.SKU == SKU select new { p.TradeMargin }).FirstOrDefault().TradeMargin;

                return tradeMargin == null ? 0 : (double)tradeMargin;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Returns the tracked entity or null. StockControl's TouchProduct changes it and saves
        /// through the same context.
        /// </summary>
        public static Product Product(int SKU, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                return (from p in ctx.Products where p.SKU == SKU select p).FirstOrDefault<Product>();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Opens a no-tracking context when none is given. The whole product is loaded and
        /// dereferenced, so the SKU must exist; a null weight gives 0.
        /// </summary>
        public static double Weight(int SKU, PelviriaEntities ctx = null)
        {
            double? result;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextNoTracking();

                result = (from x in ctx.Products where x.SKU == SKU select x).FirstOrDefault().Weight;

                return result == null ? 0 : (double)result;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Marks the passed product as modified and saves it without reloading.
        /// </summary>
        public static void Update(Product Product, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                ctx.UpdateObject(Product);
                ctx.SaveChanges();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Adds the product and returns its SKU as read after SaveChanges. Reseed goes through this
        /// path for its blank product.
        /// </summary>
        public static int Add(Product Product, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                ctx.AddToProducts(Product);
                ctx.SaveChanges();
                return Product.SKU;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Deletes a product together with its info record, its images and any assembly it owns, in
        /// dependency order. Products used as a component elsewhere are refused. Each step calls
        /// SaveChanges on its own, so a failure part-way through leaves the earlier deletions in
        /// place.
        /// </summary>
        public static void Delete_Old(int SKU, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // A product listed as a component in any assembly is rejected before anything is
                // deleted. The message reaches the caller through Exceptions.TranslatedException.
                if (ctx.AssembliesComponents.Where(x => x.ComponentSKU == SKU).ToList().Any())
                    throw new Exception("Cannot delete a product if it is a component in an assembly!");

                var productInfo = ctx.ProductInfo.Where(x => x.SKU == SKU).FirstOrDefault();
                if (productInfo != null)
                {
                    // Images are deleted first, each saved individually, and then the info record
                    // they belong to.
                    foreach (var productInfoImage in ctx.ProductInfoImages.Where(x => x.ProductInfoId == productInfo.ProductInfoId).ToList())
                    {
                        ctx.DeleteObject(productInfoImage);
                        ctx.SaveChanges();
                    }

                    ctx.DeleteObject(productInfo);
                    ctx.SaveChanges();
                }

                // Loaded before the assembly work, because its AssemblyIdDefaultVersion has to be
                // cleared before the assembly itself can be deleted.
                var product = ctx.Products.Where(p => p.SKU == SKU).FirstOrDefault();

                // the default assembly version belongs to this product (a 
                // product and assembly cannot exist without the other)
                // so we need to remove the circular relationship
                var assembly = ctx.Assemblies.Where(x => x.SKU == SKU).FirstOrDefault();

                // Remove the assembly components
                if (assembly != null)
                foreach (var assemblyComponent in ctx.AssembliesComponents.Where(x => x.ParentAssemblyId == assembly.Id))
                {
                    ctx.DeleteObject(assemblyComponent);
                    ctx.SaveChanges();
                }

                // Remove the assembly default version id
                if (product != null && product.AssemblyIdDefaultVersion != null)
                {
                    product.AssemblyIdDefaultVersion = null;
                    ctx.UpdateObject(product);
                    ctx.SaveChanges();
                }

                // Then remove the assembly
                if (assembly != null)
                {
                    ctx.DeleteObject(assembly);
                    ctx.SaveChanges();
                }


                // then remove the product
                ctx.DeleteObject(product);
                ctx.SaveChanges();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Keeps CategoryId in step with the subcategory by looking up the subcategory's parent
        /// first. That lookup passes null, so it runs on a new context of its own rather than on
        /// ctx. An unknown subcategory sets CategoryId to 0. The product must exist.
        /// </summary>
        public static void UpdateSubcategory(int SKU, int SubCategoryId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                var categoryId = Categories.Subcategories.CategoryId(SubCategoryId, null);

                Product product = (from p in ctx.Products where p.SKU == SKU select p).FirstOrDefault<Product>();
                product.CategoryId = categoryId;
                product.SubcategoryId = SubCategoryId;
                ctx.UpdateObject(product);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// A null LoyaltyPoints value or an unknown SKU gives 0.
        /// </summary>
        public static int LoyaltyPoints(int SKU, PelviriaEntities ctx = null)
        {
            int? loyaltyPoints;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                loyaltyPoints = (from p in ctx.Products where p.SKU == SKU select p.LoyaltyPoints).FirstOrDefault();

                return loyaltyPoints == null ? 0 : (int)loyaltyPoints;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the Description, or null when the SKU is unknown.
        /// </summary>
        public static string Description(int SKU, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                return (from p in ctx.Products where p.SKU == SKU select p.Description).FirstOrDefault();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Returns the highest SKU other than -100, found by sorting descending and taking the
        /// first row. Returns null when the table has no other products.
        /// </summary>
        public static int? MaxSKU(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                return (from p in ctx.Products where p.SKU != -100 orderby p.SKU descending select new { p.SKU }).FirstOrDefault()?.SKU;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Looks for one product matching any of four codes, and returns 0 for no match, -1 for
        /// more than one, and otherwise that product's SKU. A null or empty code is swapped for a
        /// placeholder string before the query, so an empty argument does not match products whose
        /// code is empty or null. For example, with only an EAN given and two products holding that
        /// EAN, the result is -1.
        /// </summary>
        public static int MatchingSKUCount(string OurSKU, string ManufacturerSKU, string EAN, string SupplierSKU, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                if (OurSKU == null || OurSKU == string.Empty)
                    OurSKU = "IThinkYouWillFindThisIsNotAStockCode";
                if (ManufacturerSKU == null || ManufacturerSKU == string.Empty)
                    ManufacturerSKU = "IThinkYouWillFindThisIsNotAStockCode";
                if (EAN == null || EAN == string.Empty)
                    EAN = "IThinkYouWillFindThisIsNotAStockCode";
                if (SupplierSKU == null || SupplierSKU == string.Empty)
                    SupplierSKU = "IThinkYouWillFindThisIsNotAStockCode";

                int count = (from p in ctx.Products where (p.OurStockCode == OurSKU || p.ManufacturerStockCode == ManufacturerSKU || p.EANCode == EAN || p.SupplierStockCode == SupplierSKU) select p.SKU).Count();

                if (count == 0)
                    return 0;

                if (count > 1)
                    return -1;

                // Runs the query again to fetch the single SKU once the count has shown exactly
                // one match.
                return (from p in ctx.Products where (p.OurStockCode == OurSKU || p.ManufacturerStockCode == ManufacturerSKU || p.EANCode == EAN || p.SupplierStockCode == SupplierSKU) select p.SKU).FirstOrDefault();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Same 0, -1 or SKU scheme as MatchingSKUCount, but on the supplier code alone and without
        /// the placeholder swap. An empty or null SupplierSKU is therefore matched as given.
        /// </summary>
        public static int SKUFromSupplierSKU(string SupplierSKU, PelviriaEntities ctx = null)
        {
            int count;

            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();


                count = (from p in ctx.Products where p.SupplierStockCode == SupplierSKU select p.SKU).Count();

                if (count == 0)
                    return 0;

                if (count > 1)
                    return -1;

                // The final lookup uses the same supplier code match as the count above.
                return (from p in ctx.Products where p.SupplierStockCode == SupplierSKU select p.SKU).FirstOrDefault();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Count for the brief search list, sent like VirtualListViewItemsCount but with only the
        /// search string. A null reply gives 0.
        /// </summary>
        public static int VirtualListViewItemsBriefCount(string SearchString, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                ctx.Timeout = 300;

                SearchString = Helpers.EscapeSpecialCharactersUrl(SearchString);
                var result = ctx.Execute<string>(new Uri($"Products_VirtualListViewBriefCount?&SearchString='{SearchString}'", UriKind.Relative)).SingleOrDefault();
                if (result == null)
                    return 0;
                else
                    return Convert.ToInt32(result);
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Row of the brief search list deserialised from Products_VirtualListViewBriefData.
        /// StockLevels is text, exactly as the server supplies it.
        /// </summary>
        public class ProductsListViewBriefData
        {
            public int SKU { get; set; }
            public string Description { get; set; }
            public double IncVatPrice { get; set; }
            public string StockLevels { get; set; }
        }

        /// <summary>
        /// Page of the brief list. TradeMode is sent as 1 or 0, and a null reply gives null. Unlike
        /// VirtualListViewData, the search string is not trimmed.
        /// </summary>
        public static List<ProductsListViewBriefData> VirtualListViewBriefData(int StartIndex, int EndIndex, string SearchString, bool TradeMode, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                ctx.Timeout = 300;
                SearchString = Helpers.EscapeSpecialCharactersUrl(SearchString);
                var result = ctx.Execute<string>(new Uri($"Products_VirtualListViewBriefData?StartIndex={StartIndex}&EndIndex={EndIndex}&SearchString='{SearchString}'&TradeMode={(TradeMode ? 1 : 0)}", UriKind.Relative)).SingleOrDefault();
                if (result == null)
                    return null;
                else
                    return (List<ProductsListViewBriefData>)Helpers.DeserialiseFromJson<List<ProductsListViewBriefData>>(result);

            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Sends the SKUs as JSON inside single quotes to Products_CopyProducts, so the copies are
        /// made by the service operation. The JSON text goes into the URL without the escaping
        /// applied to search strings.
        /// </summary>
        public static void Copy(List<int> skus, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                string serialisedData = Helpers.SerialiseToJson(skus);

                ctx.Execute<string>(new Uri($"Products_CopyProducts?&skus='{serialisedData}'", UriKind.Relative));
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Copies one product field by field through tracked entities and returns the new SKU. The
        /// copy starts with stock 0, unpublished, not discontinued and with no location, and its
        /// date-added and last-stock-check are set to the current time. If the original has an info
        /// record, a new one with the same description is added for the copy, and the images are
        /// fetched and saved again under the new SKU and info id.
        /// </summary>
        public static int CopyOld(int sku, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                Product originalProduct = (from p in ctx.Products where p.SKU == sku select p).FirstOrDefault();

                Product newProduct = new Product();

                newProduct.Allocatable = originalProduct.Allocatable;
                newProduct.CategoryId = originalProduct.CategoryId;
                newProduct.Comments = originalProduct.Comments;
                newProduct.CostPrice = originalProduct.CostPrice;
                newProduct.DateAddedToPelviria = DateTime.Now;
                // The suffix " (Copy)" is seven characters long and is appended only when the
                // description is under 248 characters. A 247-character description therefore
                // becomes 254, while one of 248 or more is copied unchanged. A null description
                // counts as length 0.
                newProduct.Description = originalProduct.Description + ((originalProduct.Description?.Length ?? 0) < 248 ? " (Copy)" : string.Empty);
                newProduct.Discontinued = false;
                newProduct.DiscontinueWhenDepleted = originalProduct.DiscontinueWhenDepleted;
                newProduct.EANCode = originalProduct.EANCode;
                newProduct.ItemTypeId = originalProduct.ItemTypeId;
                newProduct.LastStockCheckDate = DateTime.Now;
                newProduct.LocationId = null;
                newProduct.LoyaltyPoints = originalProduct.LoyaltyPoints;
                newProduct.ManufacturerId = originalProduct.ManufacturerId;
                newProduct.ManufacturerStockCode = originalProduct.ManufacturerStockCode;
                newProduct.MinStockLevel = originalProduct.MinStockLevel;
                newProduct.OurStockCode = originalProduct.OurStockCode;
                newProduct.PriceChangeDate = originalProduct.PriceChangeDate;
                newProduct.Published = false;
                newProduct.ReorderQty = originalProduct.ReorderQty;
                newProduct.ReorderWhenLow = originalProduct.ReorderWhenLow;
                newProduct.RetailMargin = originalProduct.RetailMargin;
                newProduct.StockLevel = 0;
                newProduct.SubcategoryId = originalProduct.SubcategoryId;
                newProduct.SupplierId = originalProduct.SupplierId;
                newProduct.SupplierStockCode = originalProduct.SupplierStockCode;
                newProduct.TaxId = originalProduct.TaxId;
                newProduct.TaxRate = originalProduct.TaxRate;
                newProduct.TradeMargin = originalProduct.TradeMargin;
                newProduct.WebInfoPresent = originalProduct.WebInfoPresent;
                newProduct.Weight = originalProduct.Weight;
                newProduct.Tags = originalProduct.Tags;
                newProduct.ConditionId = originalProduct.ConditionId;
                newProduct.ConditionDescription = originalProduct.ConditionDescription;

                ctx.AddToProducts(newProduct);
                ctx.SaveChanges();

                if (ctx.ProductInfo.Where(i => i.SKU == originalProduct.SKU).Count() > 0)
                {
                    var originalInfo = ctx.ProductInfo.Where(i => i.SKU == originalProduct.SKU).FirstOrDefault();
                    ProductInfo productInfo = new ProductInfo();
                    productInfo.Description = originalInfo.Description;
                    productInfo.SKU = newProduct.SKU;
                    ctx.AddToProductInfo(productInfo);
                    ctx.SaveChanges();

                    // Images are read and written through Info.Images with no context passed, so
                    // these calls run on contexts of their own. Width and height 0 are passed to
                    // GetImages.
                    List<Info.Images.RawImage> Images = Info.Images.GetImages(originalInfo.ProductInfoId, 0, 0);
                    Info.Images.SaveImages(Images, productInfo.SKU, productInfo.ProductInfoId);
                }

                return newProduct.SKU;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// One order's allocation summary for a SKU.
        /// </summary>
        public class AllocationsBriefData
        {
            public int? OrderNo { get; set; }
            public string Comments { get; set; }
            public int QtyAllocated { get; set; }
            public DateTime? DateRaised { get; set; }
        }

        /// <summary>
        /// Lists the orders holding allocations of the SKU, skipping rows whose OrderDetailsId is 0
        /// or negative. Rows are loaded first and then grouped in memory by OrderNo. Quantities in
        /// a group are summed, and the comments and date come from the group's first row. For
        /// example, rows for order 5 with quantities 2 and 3 become one entry for order 5 with 5
        /// allocated.
        /// </summary>
        public static List<AllocationsBriefData> AllocationsBrief(int SKU, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                var orderBits = ctx.ProductsAllocatedToOrders.Where(pato => pato.Sku == SKU && pato.OrderDetailsId > 0)
                                                              .Select(pato => new { OrderNo = pato.OrderDetails.OrderNo, Comments = pato.OrderDetails.Order.Comments, QtyAllocated = pato.QtyAllocated, DatePlaced = pato.OrderDetails.Order.DatePlaced })
                                                              .ToList()
                                                              .GroupBy(pag => pag.OrderNo);

                List<Products.AllocationsBriefData> allocations = new List<AllocationsBriefData>();

                foreach (var orderBit in orderBits)
                {
                    var qty = orderBit.Sum(x => x.QtyAllocated);
                    var orderData = orderBit.Select(pa => pa).FirstOrDefault();
                    allocations.Add(new AllocationsBriefData { OrderNo = orderData.OrderNo, Comments = orderData.Comments, QtyAllocated = qty, DateRaised = orderData.DatePlaced });
                }

                return allocations;
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Sums QtyAllocated over allocation rows whose OrderDetailsId is negative, which are the
        /// rows AllocationsBrief leaves out. No such rows give 0.
        /// </summary>
        public static int TemporaryAllocationCount(int sku, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                var temporaryAllocations = ctx.ProductsAllocatedToOrders.Where(pato => pato.Sku == sku && pato.OrderDetailsId < 0).ToList();

                return temporaryAllocations.Sum(x => x.QtyAllocated);
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Deletes every allocation row with a negative OrderDetailsId, for all SKUs, and sends all
        /// the deletions in one save.
        /// </summary>
        public static void ResetTemporaryAllocations(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                foreach (ProductsAllocatedToOrder allocatedToOrder in ctx.ProductsAllocatedToOrders.Where(pato => pato.OrderDetailsId < 0))
                    ctx.DeleteObject(allocatedToOrder);

                ctx.SaveChanges();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Hands the new default tax id to Products_UpdateDefaultTaxId; the change is made by that
        /// service operation.
        /// </summary>
        public static void UpdateDefaultTaxId(int DefaultTaxId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                var result = ctx.Execute<bool>(new Uri($"Products_UpdateDefaultTaxId?DefaultTaxId={DefaultTaxId}", UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Deletes the passed entity as is, without reloading it. Reseed calls this right after Add
        /// on the same context, so there it receives the entity that context has just inserted.
        /// </summary>
        public static void Delete(Product Product, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                ctx.DeleteObject(Product);
                ctx.SaveChanges();
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// When no products other than SKU -100 exist, a blank product is added and then deleted on
        /// this context before the reseed. The seed sent is one below the argument: a
        /// NewIdentitySeed of 1000 reaches Products_Reseed as 999.
        /// </summary>
        public static void Reseed(int NewIdentitySeed, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                if (ctx.Products.Where(x => x.SKU != -100).Count() == 0)
                {
                    Product product = new Product();
                    product.ReorderWhenLow = false;
                    Add(product, ctx);
                    Delete(product, ctx);
                }

                NewIdentitySeed--;
                ctx.Execute<string>(new Uri($"Products_Reseed?NewIdentitySeed={NewIdentitySeed}", UriKind.Relative));
            }

            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
