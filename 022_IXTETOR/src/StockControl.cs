/*
 * Allocates stock to order lines, removes allocations, and asks the server for free and allocated
 * stock levels. Allocation goes through service operations: a list is serialised to JSON and
 * URL-encoded, then either stored as a blob whose id is sent, or placed straight in the query
 * string. Deallocation deletes ProductsAllocatedToOrders rows through the context and then writes
 * to each affected published product. Failures are rethrown through
 * Exceptions.TranslatedException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;
using System.Web;

namespace IXTETOR
{

    public static partial class Products
    {
        public static class StockControl
        {
            #region Update Allocation

            /// <summary>
            /// One allocation request: the SKU, the order line id and the quantity.
            /// </summary>
            public class AllocationData
            {
                public int SKU { get; set; }
                public int OrderDetailsId { get; set; }
                public int Quantity { get; set; }
            }

            /// <summary>
            /// Sends any number of allocations in one call. The JSON is URL-encoded and stored with
            /// Blobs.Add, and only the blob id goes to Products_AllocateStockByBlob, so the query
            /// string stays short however long the list is.
            /// </summary>
            public static void UpdateAllocation(List<AllocationData> allocationData, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var serialisedAllocationData = HttpUtility.UrlEncode(Helpers.SerialiseToJson(allocationData));
                    int blobId = Blobs.Add(serialisedAllocationData);

                    ctx.Execute<string>(new Uri($"Products_AllocateStockByBlob?blobId={blobId}", UriKind.Relative));
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Sends a single allocation inline: a one-item list is serialised, URL-encoded and
            /// quoted in the query string of Products_AllocateStock, a different operation from the
            /// blob-based overload.
            /// </summary>
            public static void UpdateAllocation(int SKU, int OrderDetailsId, int Quantity, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var allocationData = new List<AllocationData>();
                    var allocationItem = new AllocationData { SKU = SKU, OrderDetailsId = OrderDetailsId, Quantity = Quantity };
                    allocationData.Add(allocationItem);

                    var serialisedAllocationData = HttpUtility.UrlEncode(Helpers.SerialiseToJson(allocationData));
                    ctx.Execute<string>(new Uri($"Products_AllocateStock?serialisedAllocationData='{serialisedAllocationData}'", UriKind.Relative));
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            #endregion

            /// <summary>
            /// Loads the product through Products.Product on ctx and, only if it is published,
            /// writes the current date text into x_SupplierName and saves. A context has to be
            /// passed in, because UpdateObject and SaveChanges are called on ctx itself. The save
            /// also sends anything else pending on that context.
            /// </summary>
            private static void TouchProduct(int sku, PelviriaEntities ctx = null)
            {
                Product product = Products.Product(sku, ctx);
                if (product.Published == true)
                {
                    product.x_SupplierName = DateTime.Now.ToLongDateString();		// Bounce the product - to allow for element change detection
                    ctx.UpdateObject(product);
                    ctx.SaveChanges();
                }
            }

            #region Deallocate products

            public static void DeallocateProducts(int OrderNo, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    // Each allocation is marked for deletion and its product touched inside the
                    // loop. When the product is published, TouchProduct's SaveChanges also sends
                    // the deletions queued so far, and the final save sends the rest.
                    foreach (var productAllocated in ctx.ProductsAllocatedToOrders.Where(p => p.OrderDetails.OrderNo == OrderNo))
                    {
                        ctx.DeleteObject(productAllocated);
                        TouchProduct(productAllocated.Sku, ctx);
                    }
                    ctx.SaveChanges();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Removes one allocation row and saves before touching the product. When no row
            /// matches, nothing changes and no product is touched.
            /// </summary>
            public static void DeallocateProduct(int SKU, int OrderDetailsId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var allocatedToOrder = ctx.ProductsAllocatedToOrders.Where(p => p.Sku == SKU && p.OrderDetailsId == OrderDetailsId).FirstOrDefault();
                    if (allocatedToOrder == null)
                        return;

                    ctx.DeleteObject(allocatedToOrder);
                    ctx.SaveChanges();

                    TouchProduct(SKU, ctx);
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }


            #endregion

            #region Stock Levels

            /// <summary>
            /// Reads the free stock figure from Products_FreeStockLevel. ExcludeOrderNo defaults to
            /// 0 and is sent as is. An empty reply gives 0.
            /// </summary>
            public static int FreeStockLevel(int SKU, int ExcludeOrderNo = 0, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.Execute<int>(new Uri($"Products_FreeStockLevel?SKU={SKU}&ExcludeOrderNo={ExcludeOrderNo}", UriKind.Relative)).SingleOrDefault();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }


            /// <summary>
            /// Returns the allocated quantity for one SKU on one order line from
            /// Products_AllocatedStockLevel. An empty reply gives 0.
            /// </summary>
            public static int AllocatedStockLevel(int SKU, int OrderDetailsId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.Execute<int>(new Uri($"Products_AllocatedStockLevel?&SKU={SKU}&OrderDetailsId={OrderDetailsId}", UriKind.Relative)).SingleOrDefault();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            #endregion

        }

    }
}
