/*
 * Reads and updates orders through a data-service context. Each method takes an optional context
 * and, when none is given, creates its own tracking context from RenvaTraConnector. Some methods
 * query the Orders and OrderStatuses sets with LINQ. Others call named server operations through
 * relative URIs with query strings and read back a single scalar or JSON string. Passing one
 * context to several calls keeps their entities tracked together, which is how the update methods
 * load an order with Order and then save it. Every method wraps its work in a try/catch that
 * rethrows through Exceptions.TranslatedException.
 */
using IXTETOR.db;
using System;
using System.Collections.Generic;
using System.Linq;

namespace IXTETOR
{
    public static partial class Orders
    {
        /// <summary>
        /// Asks the server operation to count completed orders between the two dates. Each date is
        /// written as a datetime'...' literal in the yyyy-MM-ddTHH:mm:ss pattern, with no time zone
        /// offset.
        /// </summary>
        public static int CompleteOrdersCount(DateTime startDate, DateTime endDate, PelviriaEntities ctx = null)
        {
            try
            {
                // A context created here is local to this call. A caller that needs the result on
                // its own context must pass that context in.
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Execute yields a sequence. SingleOrDefault turns an empty reply into 0 and
                // throws if more than one value comes back.
                return ctx.Execute<int>(new Uri("Order_CompleteOrdersCount" + "?StartDate=datetime'" +
                    startDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'&EndDate=datetime'" + endDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception exc)
            {
                // Every exception in the try block, including a NullReferenceException from a
                // missing row, is passed to TranslatedException, and whatever it returns is thrown
                // instead.
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Gives an order its customer's default payment terms and saves only when the terms
        /// differ.
        /// </summary>
        public static void UseDefaultPaymentTerms(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // The order is loaded on the same context that later calls UpdateObject and
                // SaveChanges, so the tracked instance is the one saved. If no order matches,
                // order is null and the next line throws, which is then translated.
                Order order = Order(orderNo, ctx);
                // An order with no CustomerId is looked up as customer 0.
                int paymentTerms = Customers.DefaultPaymentTermsId(order.CustomerId.GetValueOrDefault());

                // Returning here skips the save when the order already has the default terms.
                if (order.PaymentTermsId == paymentTerms)
                    return;

                // Only a positive terms id is applied. For 0 or a negative id the order keeps its
                // current terms, but it is still marked updated and saved below.
                if (paymentTerms > 0)
                    order.PaymentTermsId = paymentTerms;

                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Reads the status type id for a status row, projecting only that column. When no status
        /// matches, FirstOrDefault gives null and reading OrderStatusTypeId throws.
        /// </summary>
        public static int StatusTypeId(int orderStatusId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                return ctx.OrderStatuses.Where(o => o.OrderStatusId == orderStatusId)
                    .Select(o => new { o.OrderStatusTypeId }).FirstOrDefault().OrderStatusTypeId;
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Has the server operation create a point-of-sale order and returns the int it replies
        /// with, or 0 if it replies with nothing. useTradeMode is sent as 1 or 0.
        /// </summary>
        public static int AddPosOrder(int pelviriaUserId, int customerId, bool useTradeMode, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                return ctx.Execute<int>(new Uri("Order_AddPosOrder" + "?pelviriaUserId=" + pelviriaUserId +
                    "&customerId=" + customerId + "&useTradeMode=" + (useTradeMode ? "1" : "0"), UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Inserts a new shop-sale order with fixed defaults and returns its OrderNo.
        /// </summary>
        public static int Add(int userId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                Order o = new Order();

                // DateTime.Now is local time. It is read separately here and for DateOrdered, so
                // the two values can differ by a few ticks.
                o.DatePlaced = DateTime.Now;
                // Customer id -1 and payment terms id 1 are fixed values. UpdateCustomerId or
                // UseDefaultPaymentTerms can change them later.
                o.CustomerId = -1;
                o.Invoiced = false;
                o.Comments = "Shop Sale";
                o.Paid = false;
                o.RaisedBy = userId;
                // Status, order type and tax calculation mode come from configuration at the
                // moment of creation.
                o.StatusId = Config.SysDbOrderStatusInProgress;
                o.OrderTypeId = Config.Orders.ShopSaleTypeId;
                o.DateOrdered = DateTime.Now;
                o.PaymentTermsId = 1;
                o.UseTradeMargins = false;
                o.TaxCalculationMethod = (int)Config.Finance.DefaultTaxCalculationMode;

                ctx.AddToOrders(o);
                // OrderNo is read only after SaveChanges has sent the insert, so the value
                // returned is the one the context holds after saving.
                ctx.SaveChanges();

                return o.OrderNo;
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        public static int Count(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Counts every order with no filter. The identity Select does not change the
                // result.
                return ctx.Orders.Select(o => o).Count();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        public static string Comments(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Projects only the Comments column. If no order has this number, FirstOrDefault
                // returns null and reading .Comments throws.
                return ctx.Orders.Where(o => o.OrderNo == orderNo).Select(o => new { o.Comments }).FirstOrDefault().Comments;
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        public static DateTime? DueDate(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Returns null when the order exists but has no due date. A missing order throws
                // instead of returning null.
                return ctx.Orders.Where(o => o.OrderNo == orderNo).Select(o => new { o.DueDate }).FirstOrDefault().DueDate;
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        public static DateTime? DueDate2(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Behaves like DueDate, but reads the second due-date column.
                return ctx.Orders.Where(o => o.OrderNo == orderNo).Select(o => new { o.DueDate2 }).FirstOrDefault().DueDate2;
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Returns the order entity tracked by ctx, or null when no order has this number. The
        /// update methods below depend on that tracking.
        /// </summary>
        public static Order Order(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                return ctx.Orders.Where(o => o.OrderNo == orderNo && true).FirstOrDefault();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Sets DueDate on the tracked order and saves at once. A missing order makes the
        /// assignment throw before anything is saved.
        /// </summary>
        public static void UpdateDueDate(int orderNo, DateTime dueDate, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                Order o = Order(orderNo, ctx);
                o.DueDate = dueDate;

                ctx.UpdateObject(o);
                ctx.SaveChanges();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Same load, set and save sequence as UpdateDueDate, but for DueDate2.
        /// </summary>
        public static void UpdateDueDate2(int orderNo, DateTime dueDate, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                Order o = Order(orderNo, ctx);
                o.DueDate2 = dueDate;

                ctx.UpdateObject(o);
                ctx.SaveChanges();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Stores the given customer id as is. The id is not checked against existing customers
        /// here.
        /// </summary>
        public static void UpdateCustomerId(int orderNo, int customerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                Order order = Order(orderNo, ctx);
                order.CustomerId = customerId;

                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Writes the value to DiscountPercentageGross with no range check. It is stored exactly as
        /// passed.
        /// </summary>
        public static void UpdatePercentageDiscount(int orderNo, decimal percentageDiscount, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                Order order = Order(orderNo, ctx);
                order.DiscountPercentageGross = percentageDiscount;

                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Matches on the related Customer's CustomerNo, not on the order's CustomerId, and returns
        /// full tracked order entities.
        /// </summary>
        public static List<Order> List(int customerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                return ctx.Orders.Where(o => o.Customer.CustomerNo == customerNo).ToList();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Fetches the filtered order list as JSON from the server operation and deserialises it.
        /// If the reply is null, the method returns null rather than an empty list.
        /// </summary>
        public static List<ListView> List(string searchString, int? statusId, bool? invoiced, bool? paid, int? year, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // This timeout is set on whichever context is used, so a context passed in by the
                // caller keeps the 300 value after the call.
                ctx.Timeout = 300;

                // The search text is escaped before it is put between single quotes in the query
                // string.
                searchString = Helpers.EscapeSpecialCharactersUrl(searchString);

                // statusId and year are concatenated directly, so a null value becomes an empty
                // parameter such as StatusId=. paid and invoiced become 1, 0, or empty when null.
                string json = ctx.Execute<string>(new Uri("Order_List" + "?SearchString='" + searchString + "'&StatusId=" + statusId +
                    "&Paid=" + (!paid.HasValue ? string.Empty : (paid.Value ? "1" : "0")) +
                    "&Invoiced=" + (!invoiced.HasValue ? string.Empty : (invoiced.Value ? "1" : "0")) +
                    "&Year=" + year, UriKind.Relative)).SingleOrDefault();

                return json == null ? null : Helpers.DeserialiseFromJson<List<ListView>>(json);
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Returns one window of rows, between startIndex and endIndex, for a virtual list, sorted
        /// by the given column and direction codes. It uses the same filter encoding as the count
        /// and total methods below.
        /// </summary>
        public static List<ListView> VirtualListViewData(int startIndex, int endIndex, string searchString, int? statusId, bool? invoiced, bool? paid, int? year,
            int sortColumn, int sortDirection, int userId, PelviriaEntities ctx = null)
        {
            try
            {
                // Only a context created here gets the 600 argument. A caller's context is used
                // with its current timeout unchanged.
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking(600);

                searchString = Helpers.EscapeSpecialCharactersUrl(searchString);

                // Example: statusId 3, paid false, and invoiced and year null give
                // StatusId=3&Paid=0&Invoiced=&Year=. userId is always sent.
                string json = ctx.Execute<string>(new Uri("Order_VirtualListViewData" + "?&StartIndex=" + startIndex + "&EndIndex=" + endIndex +
                    "&SearchString='" + searchString + "'&StatusId=" + (!statusId.HasValue ? string.Empty : statusId.ToString()) +
                    "&Paid=" + (!paid.HasValue ? string.Empty : (paid.Value ? "1" : "0")) +
                    "&Invoiced=" + (!invoiced.HasValue ? string.Empty : (invoiced.Value ? "1" : "0")) +
                    "&Year=" + (!year.HasValue ? string.Empty : year.ToString()) +
                    "&SortColumn=" + sortColumn + "&SortDirection=" + sortDirection + "&UserId=" + userId, UriKind.Relative)).SingleOrDefault();

                // A null reply gives null. Otherwise the JSON is deserialised and cast to the list
                // type.
                return json == null ? null : (List<ListView>)Helpers.Deserialise(json, typeof(List<ListView>));
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Counts the rows matching the same filters as VirtualListViewData. It returns 0 when the
        /// server replies with nothing.
        /// </summary>
        public static int VirtualListViewItemsCount(string searchString, int? statusId, bool? invoiced, bool? paid, int? year, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                ctx.Timeout = 300;

                searchString = Helpers.EscapeSpecialCharactersUrl(searchString);

                // The URI is built from the same filter pieces, in the same order, as the data and
                // total methods, so each of them receives identical filter values.
                string uri = "Order_VirtualListViewItemsCount" + "?SearchString='" + searchString + "'&StatusId=" + (!statusId.HasValue ? string.Empty : statusId.ToString()) +
                    "&Paid=" + (!paid.HasValue ? string.Empty : (paid.Value ? "1" : "0")) +
                    "&Invoiced=" + (!invoiced.HasValue ? string.Empty : (invoiced.Value ? "1" : "0")) +
                    "&Year=" + (!year.HasValue ? string.Empty : year.ToString());

                return ctx.Execute<int>(new Uri(uri, UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Returns the net total shown in the status bar for the filtered orders, as a double. It
        /// is 0 when there is no reply.
        /// </summary>
        public static double VirtualListViewDataNet(string searchString, int? statusId, bool? invoiced, bool? paid, int? year, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                ctx.Timeout = 300;

                searchString = Helpers.EscapeSpecialCharactersUrl(searchString);

                return ctx.Execute<double>(new Uri("Order_VirtualListViewStatusBarNet" + "?SearchString='" + searchString +
                    "'&StatusId=" + (!statusId.HasValue ? string.Empty : statusId.ToString()) +
                    "&Paid=" + (!paid.HasValue ? string.Empty : (paid.Value ? "1" : "0")) +
                    "&Invoiced=" + (!invoiced.HasValue ? string.Empty : (invoiced.Value ? "1" : "0")) +
                    "&Year=" + (!year.HasValue ? string.Empty : year.ToString()), UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Same filters and empty-reply handling as the net total, but asks the server operation
        /// for the tax total.
        /// </summary>
        public static double VirtualListViewDataTax(string searchString, int? statusId, bool? invoiced, bool? paid, int? year, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                ctx.Timeout = 300;

                searchString = Helpers.EscapeSpecialCharactersUrl(searchString);

                return ctx.Execute<double>(new Uri("Order_VirtualListViewStatusBarTax" + "?SearchString='" + searchString +
                    "'&StatusId=" + (!statusId.HasValue ? string.Empty : statusId.ToString()) +
                    "&Paid=" + (!paid.HasValue ? string.Empty : (paid.Value ? "1" : "0")) +
                    "&Invoiced=" + (!invoiced.HasValue ? string.Empty : (invoiced.Value ? "1" : "0")) +
                    "&Year=" + (!year.HasValue ? string.Empty : year.ToString()), UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Same filters and empty-reply handling as the net total, but asks the server operation
        /// for the gross total.
        /// </summary>
        public static double VirtualListViewDataGross(string searchString, int? statusId, bool? invoiced, bool? paid, int? year, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                ctx.Timeout = 300;

                searchString = Helpers.EscapeSpecialCharactersUrl(searchString);

                return ctx.Execute<double>(new Uri("Order_VirtualListViewStatusBarGross" + "?SearchString='" + searchString +
                    "'&StatusId=" + (!statusId.HasValue ? string.Empty : statusId.ToString()) +
                    "&Paid=" + (!paid.HasValue ? string.Empty : (paid.Value ? "1" : "0")) +
                    "&Invoiced=" + (!invoiced.HasValue ? string.Empty : (invoiced.Value ? "1" : "0")) +
                    "&Year=" + (!year.HasValue ? string.Empty : year.ToString()), UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        /// <summary>
        /// Builds a newest-first summary of one customer's orders. The customer is found by
        /// CustomerNo through the related Customer.
        /// </summary>
        public static List<OrderDataSummaryForCustomers> SummaryList(int customerNo, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null)
                    ctx = RenvaTraConnector.ContextWithTracking();

                // Sorting by DatePlaced descending puts the most recent orders at the front of the
                // returned list.
                var q = ctx.Orders.OrderByDescending(o => o.DatePlaced).Where(o => o.Customer.CustomerNo == customerNo);
                // Null Invoiced and Paid flags become false, and null totals become 0, so every
                // summary field has a value. Status is taken from the related OrderStatus
                // description.
                return q.Select(o => new OrderDataSummaryForCustomers()
                 {
                     OrderNo = o.OrderNo,
                     DatePlaced = o.DatePlaced,
                     Comments = o.Comments,
                     Status = o.OrderStatus.Description,
                     Invoiced = o.Invoiced ?? false,
                     Paid = o.Paid ?? false,
                     Net = o.NetTotal ?? 0,
                     Vat = o.TaxTotal ?? 0,
                     Gross = o.GrossTotal ?? 0
                 }).ToList();
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }
    }
}
