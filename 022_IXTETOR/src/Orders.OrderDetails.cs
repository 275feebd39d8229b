/*
 * Reads and changes orders and order lines through a data service context, and works out line and
 * order totals. Every data method takes an optional context: when none is passed it opens a fresh
 * tracking context, and when one is passed it queues its changes in that context and saves them
 * there. Several methods call each other with the same context, such as OrderDetail feeding
 * ReturnProduct, UpdateSpare, Delete and UpdateQuantity, so the entities they change are the ones
 * that context tracks. The totalising methods build a Totaliser from line prices, quantities and
 * tax rates and ask it for a net, tax or gross figure. Stock allocation is kept in step through
 * Products.StockControl when lines are returned or their quantity changes.
 */
using static IXTETOR.Config.Finance;
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Data.Services.Client;
using System.Linq;

namespace IXTETOR
{
    public static partial class Orders
    {
        #region Data Classes
        /// <summary>
        /// Plain row with no behaviour. Its Net, Tax and Gross are double, while
        /// OrderDataSummaryForCustomers below holds its money as decimal, so values moved between
        /// the two need converting.
        /// </summary>
        public class ListView
        {
            public int OrderNo { get; set; }
            public string CustomerRef { get; set; }
            public DateTime? DatePlaced { get; set; }
            public DateTime? DateOrdered { get; set; }
            public string Company { get; set; }
            public string FirstName { get; set; }
            public string Surname { get; set; }
            public string OrderStatus { get; set; }
            public string Comments { get; set; }
            public bool? Paid { get; set; }
            public bool? Invoiced { get; set; }
            public DateTime? DueDate { get; set; }
            public DateTime? DueTime { get; set; }
            public bool Scheduled { get; set; }
            public decimal Duration { get; set; }
            public DateTime? DueDate2 { get; set; }
            public string OrderType { get; set; }
            public DateTime? DatePaid { get; set; }
            public DateTime? DateInvoiced { get; set; }
            public double Net { get; set; }
            public double Tax { get; set; }
            public double Gross { get; set; }
        }

        /// <summary>
        /// Money here is decimal, and Invoiced and Paid are non-nullable, unlike the bool? flags on
        /// ListView.
        /// </summary>
        public class OrderDataSummaryForCustomers
        {
            public int OrderNo { get; set; }
            public DateTime? DatePlaced { get; set; }
            public string Comments { get; set; }
            public string Status { get; set; }
            public bool Invoiced { get; set; }
            public bool Paid { get; set; }
            public decimal Net { get; set; }
            public decimal Vat { get; set; }
            public decimal Gross { get; set; }
        }

        public class ActiveJobData
        {
            public string Description { get; set; }
            public int ItemId { get; set; }
            public string ItemType { get; set; }
            public DateTime? Date { get; set; }
        }

        public class OrdersPickerData
        {
            public int OrderNo { get; set; }
            public string FullName { get; set; }
            public DateTime? DatePlaced { get; set; }
            public string OrderStatus { get; set; }
            public string Username { get; set; }
            public string Company { get; set; }
        }
        #endregion
        #region High level methods
        public static void Delete(Order order, PelviriaEntities ctx = null)
        {
            try
            {
                // A context created here is used only for this call. A context passed in may
                // already hold other pending changes, and SaveChanges below sends those as well.
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }

                // DeleteObject works only on an entity the context tracks. An Order built or
                // loaded elsewhere has no descriptor, so it is attached to the "Orders" set first.
                if (ctx.GetEntityDescriptor(order) == null)
                {
                    ctx.AttachTo("Orders", order);
                }
                ctx.DeleteObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                // Every failure, including a failed save, leaves through
                // Exceptions.TranslatedException and not as the raw exception.
                throw Exceptions.TranslatedException(e);
            }
        }

        public static void Reseed(int newIdentitySeed, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                {
                    ctx = RenvaTraConnector.ContextWithTracking();
                }
                // When any order exists, the seed is lowered by one before it is sent. For
                // example, 1000 goes to the service as 999 when the table has rows, and stays 1000
                // when it is empty. The Count() call makes a separate query before the reseed.
                if (ctx.Orders.Count() > 0)
                {
                    newIdentitySeed--;
                }
                // Runs a server-side service operation named in a relative URI. The seed is
                // appended as a query-string value.
                ctx.Execute<string>(new Uri("Order_Reseed?NewIdentitySeed=" + newIdentitySeed, UriKind.Relative));
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }
        /// <summary>
        /// Returns gross / (gross - discount), because 1 - (-d / (g - d)) simplifies to g / (g -
        /// d). For example, gross 100 with discount 20 gives 1 + 20/80 = 1.25, and gross 100 with
        /// discount -20 gives 1 - 20/120 ≈ 0.8333.
        /// </summary>
        public static decimal GetDiscountProportionOfTotal(decimal grossTotal, decimal discount)
        {
            decimal result;
            // A zero denominator, such as gross 50 with discount 50, would divide by zero. That
            // case returns 1 instead.
            if ((grossTotal - discount) == 0)
            {
                result = 1;
            }
            else
            {
                result = 1 - (discount * -1 / (grossTotal - discount));
            }
            return result;
        }
        /// <summary>
        /// Method that uses the Totaliser class to calculate the net price of a SINGLE LINE only! NOT SUITABLE for calculating a cumulative NET of an order.
        /// </summary>
        /// <param name="taxCalculationMode"></param>
        /// <param name="price"></param>
        /// <param name="qty"></param>
        /// <param name="taxRate"></param>
        /// <param name="sku"></param>
        /// <param name="orderFixedDiscount">Pass zero. Used to ensure that it is only suitable for single line (as in add product to POS basket).</param>
        /// <param name="orderPercentageDiscount">Pass zero. Used to ensure that it is only suitable for single line (as in add product to POS basket).</param>
        /// <returns></returns>
        public static decimal TotaliseNetPriceSingleLine(Config.Finance.TaxcalculationModes taxCalculationMode, decimal price, decimal qty, decimal taxRate, int sku, decimal orderFixedDiscount = 0, decimal orderPercentageDiscount = 0)
        {
            // Any non-zero order-level discount is rejected before a Totaliser is built. These two
            // parameters exist only to be checked here and are never passed on.
            if ((orderFixedDiscount != 0) || (orderPercentageDiscount != 0))
            {
                throw new Exception("Order discounts (orderFixedDiscount and orderPercentageDiscount) must be zero when totalising a single item!");
            }

            // The Totaliser is built with only the tax mode, so no order discount takes part. The
            // result reflects this one item alone.
            var Total = new IXTETOR.Orders.Totaliser(taxCalculationMode);
            var itm = new IXTETOR.Orders.Totaliser.GenericItem
            {
                Quantity = qty,
                Price = price,
                SKU = sku,
                TaxPercentage = taxRate
            };
            Total.AddItem(itm);
            // NetTotal is called with false, and the same argument is passed in the two sibling
            // methods below.
            return Total.NetTotal(false);
        }
        /// <summary>
        /// Method that uses the Totaliser class to calculate the Tax Total of a SINGLE LINE only! NOT SUITABLE for calculating a cumulative NET of an order.
        /// </summary>
        /// <param name="taxCalculationMode"></param>
        /// <param name="price"></param>
        /// <param name="qty"></param>
        /// <param name="taxRate"></param>
        /// <param name="sku"></param>
        /// <returns></returns>
        public static decimal TotaliseTaxTotalSingleLine(Config.Finance.TaxcalculationModes taxCalculationMode, decimal price, decimal qty, decimal taxRate, int sku, decimal orderFixedDiscount = 0, decimal orderPercentageDiscount = 0)
        {
            // Same guard as TotaliseNetPriceSingleLine: both discounts must be zero or the call
            // throws before any total is worked out.
            if ((orderFixedDiscount != 0) || (orderPercentageDiscount != 0))
            {
                throw new Exception("Order discounts (orderFixedDiscount and orderPercentageDiscount) must be zero when totalising a single item!");
            }

            var Total = new IXTETOR.Orders.Totaliser(taxCalculationMode);
            var itm = new IXTETOR.Orders.Totaliser.GenericItem
            {
                Quantity = qty,
                Price = price,
                SKU = sku,
                TaxPercentage = taxRate
            };
            Total.AddItem(itm);
            // Gives the tax part of the single item from the same one-item Totaliser setup used
            // for the net figure.
            return Total.TaxTotal(false);
        }
        /// <summary>
        /// Method that uses the Totaliser class to calculate the Gross price of a SINGLE LINE only! NOT SUITABLE for calculating a cumulative NET of an order.
        /// </summary>
        /// <param name="taxCalculationMode"></param>
        /// <param name="price"></param>
        /// <param name="qty"></param>
        /// <param name="taxRate"></param>
        /// <param name="sku"></param>
        /// <returns></returns>
        public static decimal TotaliseGrossPriceSingleLine(Config.Finance.TaxcalculationModes taxCalculationMode, decimal price, decimal qty, decimal taxRate, int sku, decimal orderFixedDiscount = 0, decimal orderPercentageDiscount = 0)
        {
            // Same guard as the other single-line methods. The gross figure here therefore never
            // includes an order-level discount.
            if ((orderFixedDiscount != 0) || (orderPercentageDiscount != 0))
            {
                throw new Exception("Order discounts (orderFixedDiscount and orderPercentageDiscount) must be zero when totalising a single item!");
            }

            var Total = new IXTETOR.Orders.Totaliser(taxCalculationMode);
            var itm = new IXTETOR.Orders.Totaliser.GenericItem
            {
                Quantity = qty,
                Price = price,
                SKU = sku,
                TaxPercentage = taxRate
            };
            Total.AddItem(itm);
            return Total.GrossTotal(false);
        }
        /// <summary>
        /// use the Totaliser class to calculate Gross price on an Order
        /// </summary>
        /// <param name="taxCalculationMode"></param>
        /// <param name="items"></param>
        /// <param name="orderFixedDiscount"></param>
        /// <param name="orderPercentageDiscount"></param>
        /// <returns></returns>
        public static decimal TotaliseGrossPrice(Config.Finance.TaxcalculationModes taxCalculationMode, List<OrderDetail> items, decimal orderFixedDiscount, decimal orderPercentageDiscount)
        {
            // Unlike the single-line methods, this Totaliser receives the order's fixed and
            // percentage discounts. The gross may therefore differ from the sum of the single-line
            // grosses.
            var Total = new IXTETOR.Orders.Totaliser(taxCalculationMode, orderFixedDiscount, orderPercentageDiscount);
            foreach (var od in items)
            {
                // Null fields on a line become zero: no quantity, no price, no SKU or no tax rate
                // each turns into 0. Qty and TaxRate are cast from floating point to decimal. An
                // empty list adds no items.
                var itm = new IXTETOR.Orders.Totaliser.GenericItem
                {
                    Quantity = (decimal)od.Qty.GetValueOrDefault(),
                    Price = od.UnitPrice ?? 0.0M,
                    SKU = od.Sku ?? 0,
                    TaxPercentage = (decimal)od.TaxRate.GetValueOrDefault()
                };
                Total.AddItem(itm);
            }
            return Total.GrossTotal(false);
        }

        public static partial class OrderDetails
        {
            /// <summary>
            /// Zeroes a product, POSSIBLY rebalances the stock (if the status is not "NOT SELECTED"), 
            /// and then applies the "Returned" status.
            /// SAVES CTX CHANGES"
            /// </summary>
            /// <param name="sku"></param>
            /// <param name="ctx"></param>
            public static void ReturnProduct(int sku, PelviriaEntities ctx = null)
            {
                // The sku argument is passed to OrderDetail as an order-detail id. The line's own
                // Sku is what is deallocated further down.
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    var item = OrderDetail(sku, ctx);

                    // A negative quantity marks a line already returned, so a second call changes
                    // nothing. A line with quantity 0 passes this check and is marked Returned
                    // with quantity still 0.
                    if (item.Qty.GetValueOrDefault() < 0)
                    {
                        //already been returned
                        return;
                    }
                    // Negation keeps the size of the quantity: 3 becomes -3. The negative sign is
                    // what the check above relies on.
                    item.Qty = item.Qty * -1;
                    item.StatusId = (int)OrderDetailStatuses.Returned;
                    ctx.UpdateObject(item);
                    // The quantity and status are saved before stock is released. If deallocation
                    // then fails, the line stays saved as Returned.
                    ctx.SaveChanges();
                    // Sku.Value needs the line to have a SKU. The third argument is passed as
                    // null.
                    Products.StockControl.DeallocateProduct(item.Sku.Value, item.OrderDetailsId, null);
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// Changes the prices on an order between TRADE and RETAIL
            /// </summary>
            /// <param name="orderNo"></param>
            /// <param name="useTradePrices"></param>
            /// <param name="ctx"></param>
            public static void ChangePriceBand(int orderNo, bool useTradePrices, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    // The lines are loaded through the same context, so UpdateObject below marks
                    // entities that context already tracks.
                    foreach (var orderLine in List(orderNo, ctx))
                    {
                        if (useTradePrices)
                        {
                            // The trade price is worked out from the line's BuyPrice and the SKU's
                            // trade margin. A line with no SKU asks for the margin of -1.
                            orderLine.UnitPrice = (decimal)Maths.RoundedExTaxPrice
                                                        ((double?)orderLine.BuyPrice,
                                                         Products.TradeMargin(orderLine.Sku ?? -1, null));
                        }
                        else
                        {
                            // The retail price comes from the same BuyPrice, with the retail
                            // margin in place of the trade margin.
                            orderLine.UnitPrice = (decimal)Maths.RoundedExTaxPrice((double?)orderLine.BuyPrice, Products.RetailMargin(orderLine.Sku ?? -1, null));
                        }
                        ctx.UpdateObject(orderLine);
                    }
                    // One SaveChanges sends every line update together after the loop. An order
                    // with no lines saves nothing.
                    ctx.SaveChanges();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
            public static string Comments(int orderDetailsId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // Only the Comments column is projected. If no line has this id,
                    // FirstOrDefault gives null, and reading Comments from it raises an exception
                    // that is passed through the translator.
                    return ctx.OrderDetails.Where(od => od.OrderDetailsId == orderDetailsId).Select(od => new { od.Comments }).FirstOrDefault().Comments;
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            public static string Spare(int orderDetailsId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // The null-conditional and ?? make a missing line and a null Spare both return
                    // an empty string, never null.
                    return ctx.OrderDetails.Where(x => x.OrderDetailsId == orderDetailsId).FirstOrDefault()?.Spare ?? string.Empty;
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
            public static double TaxRate(int orderDetailsId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // Only TaxRate is projected. A missing line makes item null, while a null rate
                    // on an existing line returns 0.0.
                    var item = ctx.OrderDetails.Where(od => od.OrderDetailsId == orderDetailsId).Select(od => new { od.TaxRate }).FirstOrDefault();
                    return item.TaxRate ?? 0.0;
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            public static void UpdateComments(int orderDetailsId, string comments, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // The line is loaded through the same context so the update below is tracked.
                    // A missing id leaves item null and ends in a translated exception.
                    var item = ctx.OrderDetails.Where(od => od.OrderDetailsId == orderDetailsId).FirstOrDefault();
                    item.Comments = comments;
                    ctx.UpdateObject(item);
                    ctx.SaveChanges();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// return list of all OrderDetailStatus
            /// </summary>
            /// <param name="ctx"></param>
            /// <returns></returns>
            public static List<StatusData> StatusesList(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // Statuses come back in ItemOrder sequence, each mapped to its id and
                    // description.
                    return ctx.OrderDetailStatus.OrderBy(o => o.ItemOrder).Select(o => new StatusData
                    {
                        StatusId = o.OrderDetailStatusId,
                        Name = o.Description
                    }).ToList();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            public static OrderDetail OrderDetail(int orderDetailsId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // This flag stays set on the context after the call. Later queries through a
                    // passed-in context then get empty results for missing resources instead of an
                    // exception.
                    ctx.IgnoreResourceNotFoundException = true;
                    // With the flag set, a missing id returns null. ReturnProduct, UpdateSpare and
                    // UpdateQuantity use the result without a null check, while Delete returns
                    // early on null.
                    return ctx.OrderDetails.Where(x => x.OrderDetailsId == orderDetailsId)?.FirstOrDefault();//may not exist when ordernotfoundexception ignored
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
            public static void UpdateSpare(int orderDetailsId, string spare, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // The line is fetched through OrderDetail with this context, so the context
                    // tracks the entity it updates.
                    var item = OrderDetail(orderDetailsId, ctx);
                    item.Spare = spare;
                    ctx.UpdateObject(item);
                    ctx.SaveChanges();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            /// <summary>
            /// EXCEPT IF RETURNED !!!
            /// </summary>
            public static void UpdateStatusAll(int orderNo, int statusId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // Lines already marked Returned are filtered out in the query itself, so this
                    // status change never overwrites them. Enumerating the query runs it against
                    // the service.
                    foreach (var od in ctx.OrderDetails.Where(o => o.OrderNo == orderNo && o.StatusId != (int)OrderDetailStatuses.Returned))
                    {
                        od.StatusId = statusId;
                        ctx.UpdateObject(od);
                    }
                    // All status changes are saved together. An order with no matching lines saves
                    // nothing.
                    ctx.SaveChanges();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            public static void UpdateStatus(int orderDetailId, int statusId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    var item = ctx.OrderDetails.Where(od => od.OrderDetailsId == orderDetailId).FirstOrDefault();
                    // An unknown id is a silent no-op here, unlike UpdateComments, where a missing
                    // line raises an exception.
                    if (item != null)
                    {
                        item.StatusId = statusId;
                        ctx.UpdateObject(item);
                        ctx.SaveChanges();
                    }
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
            public static void Delete(int orderDetailsId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    var item = OrderDetail(orderDetailsId, ctx);
                    // A missing line returns without error. This delete does not release any stock
                    // allocated to the line, unlike the zero-quantity path in UpdateQuantity.
                    if (item == null)
                    {
                        return;
                    }
                    ctx.DeleteObject(item);
                    ctx.SaveChanges();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
            public static void UpdateQuantity(int orderDetailsId, int quantity, bool allocateStock, bool qtyAsDelta = false, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }

                    OrderDetail item = OrderDetail(orderDetailsId, ctx);
                    var SKU = item.Sku ?? 0;
                    var newQuantity = quantity;
                    if (qtyAsDelta)
                    {
                        // In delta mode the quantity is added to the current one. A current 5 with
                        // quantity -2 gives 3. The stored Qty is floating point and is truncated
                        // by the int cast, so 2.7 counts as 2.
                        newQuantity = quantity + (int)item.Qty.GetValueOrDefault();
                    }
                    // A resulting quantity of zero releases the line's stock and deletes the line
                    // instead of saving a zero quantity. For example, a delta of -5 against a
                    // current 5 lands here.
                    if (newQuantity == 0)
                    {
                        Products.StockControl.DeallocateProduct(SKU, orderDetailsId);
                        ctx.DeleteObject(item);
                        ctx.SaveChanges();
                        return;
                    }
                    //!NONSTOCK ITEMS never allocated
                    if (allocateStock && Products.Allocatable(SKU))
                    {
                        // Any existing allocation is released first, so the free stock level read
                        // next counts this line's stock as free again.
                        Products.StockControl.DeallocateProduct(SKU, orderDetailsId);
                        var freeStock = Products.StockControl.FreeStockLevel(SKU);
                        // With no free stock, nothing is allocated and the line still takes the
                        // new quantity, so allocation can fall short of the line.
                        if (freeStock>0)
                        {
                            // The allocation is the smaller of free stock and the new quantity.
                            // Free 10 with need 6 allocates 6, and free 4 with need 6 allocates 4.
                            // When they are equal, either branch gives the same number.
                            if (freeStock > newQuantity)
                            {
                                Products.StockControl.UpdateAllocation(SKU, orderDetailsId, newQuantity);
                            }
                            else
                            {
                                Products.StockControl.UpdateAllocation(SKU, orderDetailsId, freeStock);
                            }
                        }
                    }
                    // The quantity is written whether or not stock was allocated. It is stored
                    // back as float.
                    item.Qty = (float?)newQuantity;
                    ctx.UpdateObject(item);
                    ctx.SaveChanges();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
            public static int Add(int sku, int orderNo, bool allocate, bool useTradeMargins, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // The flags go in the query string as 1 or 0, and the service operation does
                    // the insert on the server.
                    string url = "Order_AddPOSItem?SKU=" + sku + "&OrderNo=" + orderNo 
                        + "&Allocate=" + ((allocate) ? "1" : "0")
                        + "&UseTradeMargins=" + ((useTradeMargins) ? "1" : "0");
                    // SingleOrDefault returns 0 when the service operation returns no value.
                    return ctx.Execute<Int32>(new System.Uri(url, UriKind.Relative)).SingleOrDefault();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
            public static List<OrderDetail> List(int orderNo, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // Lines come back in SortOrder sequence and are tracked by the context.
                    // ChangePriceBand relies on this to update them.
                    return ctx.OrderDetails.Where(od => od.OrderNo == orderNo).OrderBy(x => x.SortOrder).ToList();
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }

            public static List<OrderDetailRow> ListDataTable(int orderNo, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                    {
                        ctx = RenvaTraConnector.ContextWithTracking();
                    }
                    // The service operation returns the rows as one JSON string, not as entities,
                    // so they are not tracked by the context.
                    String json = ctx.Execute<String>(new System.Uri("Order_ListDataTable?OrderNo="+orderNo, UriKind.Relative)).SingleOrDefault();
                    if (json == null)
                    {
                        // A null reply gives null, not an empty list, so callers must handle both
                        // null and empty.
                        return null;
                    }
                    return Helpers.DeserialiseFromJson<List<OrderDetailRow>>(json);
                }
                catch (Exception e)
                {
                    throw Exceptions.TranslatedException(e);
                }
            }
        }
        #endregion
    }
}
