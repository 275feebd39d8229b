/*
 * Reads and writes product data: products, assemblies and their versions, stock levels and
 * allocations, commodity codes, locations, categories, product info and images. It works through
 * the shared context Ctx in two ways. One is LINQ over entity sets such as Ctx.Products. The other
 * is Ctx.Execute on relative URIs that name server operations and carry their arguments in the
 * query string. Large payloads are serialised to JSON, compressed and stored through Blobs.Add, so
 * only the blob id travels in the URL. Every method catches any exception and rethrows the result
 * of Exceptions.TranslatedException. Some entity writes are wrapped in EnableChangeTracking and
 * DisableChangeTracking.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using IXTETOR.DAL.Interfaces;
using IXTETOR.Data;
using IXTETOR.Data.Products;
using IXTETOR.db;
using IXTETOR.classes.Compression;

namespace IXTETOR.DAL
{
    using static Products.Info.Images;
    using static Products.StockControl;

    public class ProductsDynamic : DalBase, IProductsDynamic
    {
        public List<ProductsRelatedAssembliesDto> GetProductsRelatedAssembliesDto(List<int> assemblyVersionsList)
        {
            try
            {
                // The list is sent as JSON inside single quotes, URL-encoded so its brackets and
                // commas survive the query string; for versions 3 and 7 the JSON is [3,7]. The
                // reply is a compressed string, so it is decompressed before it is deserialised
                // into DTOs.
                var queryString = HttpUtility.UrlEncode(Helpers.SerialiseToJson(assemblyVersionsList));
                var serialisedResult = Ctx
                                .Execute<string>(new Uri
                                    ("Products_GetProductsRelatedAssembliesDto?assemblyVersionsList='" +
                                     queryString + "'", UriKind.Relative))
                                .SingleOrDefault();
                return (List<ProductsRelatedAssembliesDto>)Helpers.DeserialiseFromJson<List<ProductsRelatedAssembliesDto>>(new StringCompressor().DecompressString(serialisedResult));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<int> GetMatchingSkusByBarcode(string barcode)
        {
            try
            {
                // Single quotes are doubled before URL encoding because the value sits inside a
                // quoted literal, so O'Neil is sent as O''Neil. A null barcode stays null through
                // the ?. operator, and HttpUtility.UrlEncode returns null for null, so the literal
                // is sent as empty quotes.
                return Ctx
                                .Execute<List<int>>(new Uri
                                    ("Products_GetMatchingSkusByBarcode?barcode='" +
                                     HttpUtility.UrlEncode(barcode?.Replace("'", "''")) + "'", UriKind.Relative))
                                .SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void CopyProducts(List<int> skus)
        {
            try
            {
                // Unlike the assembly-version and allocation calls, this JSON list is passed
                // without surrounding quotes. The reply is requested with FirstOrDefault but not
                // used.
                var queryString = HttpUtility.UrlEncode(Helpers.SerialiseToJson(skus));
                Ctx
                                .Execute<string>(new Uri
                                    ("Products_CopyProducts?skus=" +
                                     queryString, UriKind.Relative))
                                .FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<Product> GetProductsByAnySku(string anySku)
        {
            try
            {
                var iSku = Helpers.ToInteger(anySku);
                // The Discontinued filter applies to every match, whether on SKU, on any of the
                // stock codes or on EAN. iSku comes from Helpers.ToInteger, so
                // non-numeric input compares SKU against whatever that helper returns.
                return Ctx.Products.Where(p => (p.SKU == iSku || p.OurStockCode == anySku || p.ManufacturerStockCode == anySku ||
                                         p.SupplierStockCode == anySku || p.EANCode == anySku) && p.Discontinued == false).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public string GetStockLevel(int sku)
        {
            try
            {
                // The server returns the stock level as a string; FirstOrDefault gives null when
                // the reply holds no element.
                return Ctx
                    .Execute<string>(
                            new Uri("Products_GetStockLevel?" +
                                    $"sku={sku}", UriKind.Relative))
                    .FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void UpdateStockLevel(int sku, int qty, bool increment = false)
        {
            try
            {
                // Tracking is switched on before the query so the loaded product is tracked and
                // UpdateObject can mark it changed. The SKU must exist: if no row matches, result
                // is null and the property access throws, which the catch turns into a translated
                // exception.
                EnableChangeTracking();
                var result = Ctx.Products.Where(x => x.SKU == sku).ToList().FirstOrDefault();
                // With increment set, qty is added to the current level, so a level of 10 with qty
                // -3 becomes 7. Otherwise qty replaces the level, so qty 0 empties the stock.
                if (increment)
                    result.StockLevel += qty;
                else
                    result.StockLevel = qty;
                Ctx.UpdateObject(result);
                Ctx.SaveChanges();
                // Detaching after the save stops the context from keeping this product tracked, so
                // later calls that load or attach the same SKU start fresh.
                Ctx.Detach(result);
                DisableChangeTracking();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<AssembliesComponent> GetAssembliesComponents()
        {
            try
            {
                return Ctx.AssembliesComponents.ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<Assembly> GetAssemblies()
        {
            try
            {
                return Ctx.Assemblies.ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<Assembly> GetActiveAssembliesBySku(int sku)
        {
            try
            {
                // Only assemblies flagged IsEnabled are returned; disabled ones for the same SKU
                // are left out.
                return Ctx.Assemblies.Where(x => x.SKU == sku && x.IsEnabled).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public bool ProductHasMultipleActiveAssemblyVersions(int productSku)
        {
            try
            {
                // SingleOrDefault turns an empty reply into false, and it throws if the reply
                // holds more than one value.
                return Ctx
                    .Execute<bool>(new Uri("Products_ProductHasMultipleActiveAssemblyVersions?" +
                        $"productSku={productSku}", UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public bool ProductContainsItself(int sourceProductSku, int destinationProductSku)
        {
            try
            {
                // Both SKUs go to the server operation as separate query parameters, and the
                // boolean answer is taken as returned.
                return Ctx
                    .Execute<bool>(new Uri("Products_ProductContainsItself?" +
                                $"sourceProductSku={sourceProductSku}&" +
                                $"destinationProductSku={destinationProductSku}", UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<AssemblyVersionDto> UpdateAssemblyProductsAllVersions(List<AssemblyVersionDto> assemblyProductsAllVersions)
        {
            try
            {
                // The JSON is URL-encoded and then compressed, so the stored blob holds compressed
                // URL-encoded JSON. SaveImages, by contrast, compresses raw JSON. Only the blob id
                // goes in the URL, so the URL stays short however long the list is.
                var json = HttpUtility.UrlEncode(Helpers.SerialiseToJson(assemblyProductsAllVersions));
                var blobId = Blobs.Add(new StringCompressor().CompressString(json), null);
                // The reply is plain JSON, not compressed, so it is deserialised directly with the
                // non-generic helper and then cast to the list type.
                return (List<AssemblyVersionDto>)Helpers.DeserialiseFromJson(Ctx
                    .Execute<string>(new Uri($"Products_UpdateAssemblyProductsAllVersions?blobId={blobId}",
                        UriKind.Relative)).SingleOrDefault(), typeof(List<AssemblyVersionDto>));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public AssemblyVersionDto GetAssemblyProductsSpecificVersion(int sku, int versionAssemblyId)
        {
            try
            {
                // The SKU and the version's assembly id select one version. The reply is plain
                // uncompressed JSON, cast to a single DTO.
                return (AssemblyVersionDto)Helpers.DeserialiseFromJson(Ctx
                .Execute<string>(new Uri($"Products_GetAssemblyProductsSpecificVersion?sku={sku}&versionAssemblyId={versionAssemblyId}",
                    UriKind.Relative)).SingleOrDefault(), typeof(AssemblyVersionDto));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<AssemblyVersionDto> GetAssemblyProductsAllVersions(int sku)
        {
            try
            {
                // Returns every version for the SKU, deserialised from an uncompressed JSON reply.
                return (List<AssemblyVersionDto>)Helpers.DeserialiseFromJson(Ctx
                                .Execute<string>(new Uri($"Products_GetAssemblyProductsAllVersions?sku={sku}",
                                    UriKind.Relative)).SingleOrDefault(), typeof(List<AssemblyVersionDto>));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int DefaultCategoryId()
        {
            try
            {
                // Picks the alphabetically first category whose id is above 0, which is the first
                // entry GetCategories returns. With Cables (5) and Adapters (9), it returns 9. It
                // returns 0 when there are no such categories.
                return Ctx.ProductCategories
                    .Where(c => c.CategoryId > 0)
                    .OrderBy(c => c.Description)
                    .FirstOrDefault()?.CategoryId ?? 0;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int DefaultSubCategoryId(int categoryId)
        {
            try
            {
                // Same rule within one category: alphabetically first subcategory with an id above
                // 0, or 0 when the category has none.
                return Ctx.ProductSubcategories
                    .Where(sc => sc.CategoryId == categoryId && sc.SubCategoryId > 0)
                    .OrderBy(sc => sc.Description)
                    .FirstOrDefault()?.SubCategoryId ?? 0;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public double? DefaultRetailMargin(int subcategoryId)
        {
            try
            {
                // The projection is nullable, so null comes back both when no subcategory has this
                // id and when its margin is unset.
                return Ctx.ProductSubcategories.Where(c => c.SubCategoryId == subcategoryId).Select(c => c.DefaultRetailMargin)
                    .FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public double? DefaultTradeMargin(int subcategoryId)
        {
            try
            {
                // Setting this on the shared context makes a not-found response yield an empty
                // result instead of an exception. No method here sets it back, so it stays in
                // force for later queries on Ctx; DefaultRetailMargin does not set it itself.
                Ctx.IgnoreResourceNotFoundException = true;
                return Ctx.ProductSubcategories.Where(c => c.SubCategoryId == subcategoryId).Select(c => c.DefaultTradeMargin)
                    .FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<ProductCommodityCode> GetCommodityCodes()
        {
            try
            {
                return Ctx.ProductCommodityCodes.OrderBy(x => x.Description).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public bool CommodityCodeExists(string code)
        {
            try
            {
                // ToList fetches every row with this exact code, and Any is then checked in
                // memory.
                return Ctx.ProductCommodityCodes.Where(x => x.Code == code).ToList().Any();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int AddCommodityCode(ProductCommodityCode commodityCode)
        {
            try
            {
                // The Id is read only after SaveChanges, because the key is assigned when the row
                // is inserted.
                Ctx.AddToProductCommodityCodes(commodityCode);
                Ctx.SaveChanges();
                return  commodityCode.Id;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void UpdateCommodityCode(ProductCommodityCode commodityCode)
        {
            try
            {
                    // Detach first clears any tracking the context already holds for this object,
                    // so AttachTo does not fail on an entity already tracked. UpdateObject then
                    // marks it modified, so SaveChanges sends the caller's whole object.
                    Ctx.Detach(commodityCode);
                    Ctx.AttachTo("ProductCommodityCodes", commodityCode);
                    Ctx.UpdateObject(commodityCode);
                    Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void DeleteCommodityCode(int id)
        {
            try
            {
                // Tracking lets the loaded entity be passed to DeleteObject. An unknown id returns
                // without deleting anything.
                EnableChangeTracking();
                var commodityCode = Ctx.ProductCommodityCodes.Where(cc => cc.Id == id).FirstOrDefault();
                if (commodityCode == null)
                    return;
                Ctx.DeleteObject(commodityCode);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void SaveImages(List<RawImage> images, int sku, int productInfoId)
        {
            try
            {
                // The SKU, product info id and images travel together as one SavedImages object.
                // Its raw JSON is compressed into a blob, and only the blob id is sent to the
                // server.
                var json = Helpers.SerialiseToJson(new SavedImages { SKU = sku, ProductInfoId = productInfoId, Images = images });
                var blobId = Blobs.Add(new StringCompressor().CompressString(json), null);
                Ctx.Execute<string>(new Uri($"Products_SaveImages?blobId={blobId}", UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int AddProductInfo(int sku, string description)
        {
            try
            {
                // Creates a product info row with only the SKU and description set. The generated
                // ProductInfoId is read back after SaveChanges.
                var productInfo = new ProductInfo
                {
                    SKU = sku,
                    Description = description
                };
                Ctx.AddToProductInfo(productInfo);
                Ctx.SaveChanges();
                return productInfo.ProductInfoId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void UpdateProductInfo(ProductInfo productInfo)
        {
            try
            {
                // Same detach, attach and update order as UpdateCommodityCode, so the caller's
                // copy overwrites the stored row.
                Ctx.Detach(productInfo);
                Ctx.AttachTo("ProductInfo", productInfo);
                Ctx.UpdateObject(productInfo);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public ProductInfo GetProductInfo(int sku)
        {
            try
            {
                // Returns the first info row for the SKU, or null when there is none.
                return Ctx.ProductInfo.Where(i => i.SKU == sku).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<RawImage> GetProductInfoImages(int productInfoId, int width, int height)
        {
            try
            {
                // Width and height pass straight to the server operation. The reply is compressed
                // JSON, so it is decompressed before it is deserialised.
                var serialisedResult = Ctx
                    .Execute<string>(
                        new Uri(
                            $"Products_GetImages?productInfoId={productInfoId}&width={width}&height={height}",
                            UriKind.Relative))
                    .SingleOrDefault();
                // The images are sorted by SortOrder on the client, ascending, whatever order the
                // server sent them in.
                return ((List<RawImage>)Helpers.DeserialiseFromJson<List<RawImage>>(new StringCompressor().DecompressString(serialisedResult)))
                                .OrderBy(x => x.SortOrder).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public RawImage GetImageByName(string name, int width, int height)
        {
            try
            {
                // The name is quoted the same way as the barcode: quotes are doubled, then the
                // value is URL-encoded.
                var escapedName = HttpUtility.UrlEncode(name?.Replace("'", "''"));
                // This reply goes through Helpers.Deserialise rather than the JSON helper and is
                // not decompressed, so it is in a different format from GetProductInfoImages.
                return (RawImage)Helpers.Deserialise(Ctx
                                .Execute<string>(
                                    new Uri(
                                        $"Products_GetImageByName?name='{escapedName}'&width={width}&height={height}",
                                        UriKind.Relative)).SingleOrDefault(),
                    typeof(RawImage));
                
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int AllocatedStockLevel(int sku, int orderDetailsId)
        {
            try
            {
                // The SKU and order line id are passed to the server, and its integer answer is
                // returned; an empty reply gives 0.
                return Ctx
                    .Execute<int>(new Uri("Products_AllocatedStockLevel?" +
                        $"&SKU={sku}&OrderDetailsId={orderDetailsId}", UriKind.Relative))
                    .SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
        
        public int StockQtyAllocatedToOrders(int sku)
        {
            try
            {
                // Asks the server for the total quantity of this SKU allocated to orders; an empty
                // reply gives 0.
                return Ctx.Execute<int>
                                (new Uri("Products_Allocated?SKU=" + sku.ToString(), UriKind.Relative))
                            .SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void AllocateStock(int sku, int orderDetailsId, int qty)
        {
            try
            {
                // The server operation takes a list, so one allocation is wrapped in a single-item
                // list. DeleteAllAllocations reuses the same operation with many items.
                var allocationData = new List<AllocationData>();
                var item = new AllocationData
                {
                    SKU = sku,
                    OrderDetailsId = orderDetailsId,
                    Quantity = qty
                };
                allocationData.Add(item);
                var queryString = HttpUtility.UrlEncode(Helpers.SerialiseToJson(allocationData));
                // The JSON goes in single quotes after URL encoding, like
                // GetProductsRelatedAssembliesDto.
                Ctx
                    .Execute<string>(new Uri
                        ("Products_AllocateStock?serialisedAllocationData='" +
                         queryString + "'", UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void DeleteAllAllocations(List<OrderDetail> orderDetails)
        {
            try
            {
                var allocationData = new List<AllocationData>();
                // Each order line becomes an entry with Quantity 0 for the same allocate
                // operation. A line with no SKU is sent as SKU 0 by GetValueOrDefault. An empty
                // list sends an empty JSON array.
                foreach (var od in orderDetails)
                {
                    var item = new AllocationData
                    {
                        SKU = od.Sku.GetValueOrDefault(),
                        OrderDetailsId = od.OrderDetailsId,
                        Quantity = 0
                    };
                    allocationData.Add(item);
                }
                var queryString = HttpUtility.UrlEncode(Helpers.SerialiseToJson(allocationData));
                Ctx
                    .Execute<string>(new Uri
                        ("Products_AllocateStock?serialisedAllocationData='" +
                         queryString + "'", UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void UpdateAllocationOrderDetailsId(int oldId, int newId, int sku, int qty)
        {
            try
            {
                EnableChangeTracking();
                var existing = Ctx.ProductsAllocatedToOrders
                    .Where(x => x.OrderDetailsId == oldId).ToList().FirstOrDefault();
                if (existing != null)
                {
                    Ctx.DeleteObject(existing);
                    Ctx.SaveChanges();
                }
                // A qty of 0 makes the call a plain removal; no row is created for newId.
                if (qty == 0)
                    return;
                // The new row takes its SKU and quantity from the arguments, not from the deleted
                // row.
                var newAllocation = new ProductsAllocatedToOrder
                {
                    Sku = sku,
                    OrderDetailsId = newId,
                    QtyAllocated = qty
                };
                Ctx.AddToProductsAllocatedToOrders(newAllocation);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void DeleteAssemblyVersion(int sku, int versionNumber)
        {
            try
            {
                // The SKU and version number identify the version for the server to delete.
                Ctx
                    .Execute<string>(new Uri($"Products_DeleteAssemblyVersion?sku={sku}&versionNumber={versionNumber}",
                        UriKind.Relative));

            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int FreeStockLevel(int sku, int excludeOrderNo = 0)
        {
            try
            {
                // ExcludeOrderNo is always sent, so the default of 0 goes as ExcludeOrderNo=0.
                return Ctx.Execute<int>
                                (new Uri("Products_FreeStockLevel?SKU=" + sku.ToString()
                                         + "&ExcludeOrderNo=" + excludeOrderNo.ToString(), UriKind.Relative))
                            .SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<ProductCondition> GetProductConditions()
        {
            try
            {
                return Ctx.ProductConditions.OrderBy(l => l.Description).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
        
        public int AddProductLocation(string locationName)
        {
            try
            {
                // The new location's LocationId is read after SaveChanges, once the insert has
                // assigned it.
                var newLocation = new ProductLocation { Description = locationName };
                Ctx.AddToProductLocations(newLocation);
                Ctx.SaveChanges();
                return newLocation.LocationId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void EditProductLocation(int locationId, string locationName)
        {
            try
            {
                // Tracking lets the loaded location be changed and saved. An unknown id returns
                // without change.
                EnableChangeTracking();
                var currentLocation = Ctx.ProductLocations.Where(l => l.LocationId == locationId).FirstOrDefault();
                if (currentLocation == null)
                    return;
                currentLocation.Description = locationName;
                Ctx.UpdateObject(currentLocation);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void DeleteProductLocation(int locationId)
        {
            // Declared outside the try so that the catch block can reach the loaded entity.
            ProductLocation location = null;

            try
            {
                EnableChangeTracking();
                location = Ctx.ProductLocations.Where(l => l.LocationId == locationId).FirstOrDefault();
                if (location == null)
                    return;
                Ctx.DeleteObject(location);
                Ctx.SaveChanges();
                DisableChangeTracking();
            }
            catch (Exception ex)
            {
                // The exception is translated once, so its type can be tested and the same object
                // rethrown.
                var exception = Exceptions.TranslatedException(ex);
                // When a referential integrity violation blocks the delete, Detach drops the
                // pending delete and AttachTo re-tracks the location as unchanged. A later
                // SaveChanges on the shared context therefore does not send the failed delete
                // again.
                if (exception is Exceptions.IXTETORReferentialIntegrityViolationException && location != null)
                {
                    Ctx.Detach(location);
                    Ctx.AttachTo("ProductLocations", location);
                    DisableChangeTracking();
                }

                throw exception;
            }
        }

        public void DeleteProduct(int sku)
        {
            try
            {
                    // The server operation removes the product by SKU; no entity is loaded or
                    // tracked on the client.
                    Ctx
                        .Execute<string>(new Uri($"Products_DeleteProduct?sku={sku}",
                            UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public bool ProductLocationExists(string location)
        {
            try
            {
                // Both sides are lower-cased, so the match ignores case: Shelf A matches shelf a.
                return Ctx.ProductLocations.Where(l => l.Description.ToLower() == location.ToLower()).Count() > 0;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<ProductLocation> GetProductLocations()
        {
            try
            {
                return Ctx.ProductLocations.OrderBy(l => l.Description).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public Product GetProductBySku(int sku)
        {
            try
            {
                // Missing products yield null instead of a not-found exception; the flag stays set
                // on Ctx for later calls.
                Ctx.IgnoreResourceNotFoundException = true;
                return Ctx.Products.Where(p => p.SKU == sku).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<Product> GetSupplierProductsBySupplierSku(int supplierId, string supplierSku)
        {
            try
            {
                // A supplier with no matching code gives an empty list rather than an exception.
                Ctx.IgnoreResourceNotFoundException = true;
                return Ctx.Products.Where(p => p.SupplierStockCode == supplierSku && p.SupplierId == supplierId).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int AddProduct(Product product)
        {
            try
            {
                // The caller's product is inserted as given, and its SKU is read back once the
                // save assigns it.
                Ctx.AddToProducts(product);
                Ctx.SaveChanges();
                return product.SKU;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public void UpdateProduct(Product product)
        {
            try
            {
                // Same detach, attach and update order as UpdateCommodityCode, so every field of
                // the passed product is written.
                Ctx.Detach(product);
                Ctx.AttachTo("Products", product);
                Ctx.UpdateObject(product);
                Ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int? GetCategoryIdByName(string categoryName)
        {
            try
            {
                // The lookup ignores case by lower-casing both sides, takes the first match, and
                // gives null when no category has the name.
                var category = Ctx.ProductCategories
                    .Where(c => c.Description.ToLower() == categoryName.ToLower()).FirstOrDefault();
                return category?.CategoryId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public ProductCategory GetCategoryById(int categoryId)
        {
            try
            {
                // Returns the category with this id, or null when none matches.
                return Ctx.ProductCategories
                    .Where(c => c.CategoryId == categoryId).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int? GetSubcategoryIdByName(string subcategoryName, int parentCategoryId)
        {
            try
            {
                // The name is matched without regard to case, but only among subcategories of the
                // given parent, so the same name under another category is not found.
                var subcategory = Ctx.ProductSubcategories
                    .Where(sc => sc.Description.ToLower() == subcategoryName.ToLower() && sc.CategoryId == parentCategoryId).FirstOrDefault();
                return subcategory?.SubCategoryId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public ProductSubcategory GetSubcategoryById(int subcategoryId)
        {
            try
            {
                // Returns the subcategory with this id, or null when none matches.
                return Ctx.ProductSubcategories
                    .Where(sc => sc.SubCategoryId == subcategoryId).FirstOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int CreateCategory(string name, decimal defaultRetailMargin, decimal defaultTrademargin)
        {
            try
            {
                // The margins arrive as decimal and are cast to double because the entity stores
                // doubles. New categories get CategoryTypeId 1 and SystemReserved false.
                var entity = new ProductCategory();
                entity.Description = name;
                entity.CategoryTypeId = 1;
                entity.DefaultRetailMargin = (double)defaultRetailMargin;
                entity.DefaultTradeMargin = (double)defaultTrademargin;
                entity.SystemReserved = false;
                Ctx.AddToProductCategories(entity);
                Ctx.SaveChanges();
                return entity.CategoryId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int CreateSubcategory(string name, int parentCategoryid, decimal defaultRetailMargin, decimal defaultTrademargin)
        {
            try
            {
                // Same defaults as CreateCategory, except that SystemReserved is not set and the
                // parent category id is stored.
                var entity = new ProductSubcategory();
                entity.Description = name;
                entity.CategoryId = parentCategoryid;
                entity.DefaultRetailMargin = (double)defaultRetailMargin;
                entity.DefaultTradeMargin = (double)defaultTrademargin;
                entity.CategoryTypeId = 1;
                Ctx.AddToProductSubcategories(entity);
                Ctx.SaveChanges();
                return entity.SubCategoryId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public int Add(string description, int categoryId, int subcategoryId, int manufacturerId, int supplierId, int taxId)
        {
            try
            {
                // A new product starts with every price, margin, stock and reorder figure at zero
                // and every flag false, with ItemTypeId 1 and ConditionId 1. Its generated SKU is
                // returned after the save.
                var entity = new Product();
                entity.Description = description;
                entity.CategoryId = categoryId;
                entity.SubcategoryId = subcategoryId;
                entity.ManufacturerId = manufacturerId;
                entity.SupplierId = supplierId;
                entity.TaxId = taxId;
                entity.Discontinued = false;
                entity.ItemTypeId = 1;
                entity.CostPrice = (decimal)0;
                entity.StockLevel = 0;
                entity.RetailMargin = (double)0;
                entity.TradeMargin = (double)0;
                entity.ConditionId = 1;
                entity.Allocatable = false;
                entity.Published = false;
                entity.LoyaltyPoints = 0;
                entity.Weight = (double)0;
                entity.MinStockLevel = 0;
                entity.ReorderQty = 0;
                entity.ReorderWhenLow = false;
                entity.DiscontinueWhenDepleted = false;
                Ctx.AddToProducts(entity);
                Ctx.SaveChanges();
                return entity.SKU;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<ProductCategory> GetCategories()
        {
            try
            {
                // Ids at or below 0 are left out, the same filter and order DefaultCategoryId
                // uses.
                return Ctx.ProductCategories
                    .Where(c => c.CategoryId > 0)
                    .OrderBy(c => c.Description)
                    .ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<ProductSubcategory> GetSubcategories(int parentCategoryId)
        {
            try
            {
                // Unlike DefaultSubCategoryId, this list does not drop subcategory ids at or below
                // 0.
                return Ctx.ProductSubcategories
                    .OrderBy(sc => sc.Description)
                    .Where(sc => sc.CategoryId == parentCategoryId)
                    .ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public List<Product> GetProductsBySubcategoryId(int subcategoryId, bool includeDiscontinued)
        {
            try
            {
                // With includeDiscontinued false, products whose Discontinued is false or null are
                // kept. GetProductsByAnySku keeps only false, so it drops the null case.
                return Ctx.Products
                    .OrderBy(p => p.Description)
                    .Where(p => p.SubcategoryId == subcategoryId && (includeDiscontinued || p.Discontinued == false || 
                    p.Discontinued == null))
                    .ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
