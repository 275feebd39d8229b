/*
 * Reads and updates orders one field at a time, and builds a combined list of the open orders and
 * purchases assigned to a user. Each public method takes an optional context and creates one
 * through RenvaTraConnector.ContextWithTracking when none is passed, so callers can share one
 * context across several calls. The update methods load the order through Order(orderNo, ctx),
 * change fields, flag it with UpdateObject and write it with SaveChanges. The point-of-sale pair
 * differ: ClosePosOrder completes an order, reduces stock and marks its lines delivered, while
 * CancelPosOrder releases allocated stock, resets lines to Picking and cancels the order. Every
 * method wraps its failures through Exceptions.TranslatedException.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Data.Services.Client;
using IXTETOR.db;
using System.Security.Cryptography;
using System.Windows;
using System.Windows.Forms;
using System.Windows.Interop;
using System.Data.SqlClient;
using Pelviria;
using static IXTETOR.Orders;

namespace IXTETOR
{
    public static partial class Orders
    {
        /// <summary>
        /// Merges the user's open orders and open purchases into one list of ActiveJobData sorted
        /// newest first by Date. The order half is filtered and projected in the query and then
        /// materialised with ToList. The purchase half is built in memory. The two lists are
        /// concatenated and then sorted by descending date, so orders and purchases are interleaved
        /// by date and not grouped by type.
        /// </summary>
        public static List<ActiveJobData> ActiveJobsList(int userId, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx == null ? RenvaTraConnector.ContextWithTracking() : ctx;

                // Keeps orders whose status type is Active or Quote, drops the two quote-finished
                // descriptions and keeps only those assigned to userId. In the description, a null
                // or empty name part is skipped, and a present one is followed by a space. For
                // example, OrderNo 1042, Company "Acme", FirstName null, Surname "Smith" and
                // Comments "Fit" give "1042 - Acme Smith - Fit". The due-date suffix is added only
                // when Scheduled is true and DueDate is set.
                return ctx.Orders.Where(o => (o.OrderStatus.OrderStatusTypeId == (int)Statuses.StatusTypes.Active || o.OrderStatus.OrderStatusTypeId == (int)Statuses.StatusTypes.Quote)
                                                            && o.OrderStatus.Description != "Quote Complete"
                                                            && o.OrderStatus.Description != "Quote Completed"
                                                            && o.AssignedUsers.Any(u => u.UserId == userId)
                                               ).Select(o => new ActiveJobData
                                               {
                                                   Date = o.DatePlaced,
                                                   ItemId = o.OrderNo,
                                                   ItemType = "ORDER",
                                                   Description = o.OrderNo + " - "
                                                               + (o.Customer.Company == null ? "" : o.Customer.Company == "" ? "" : o.Customer.Company + " ")
                                                               + (o.Customer.FirstName == null ? "" : o.Customer.FirstName == "" ? "" : o.Customer.FirstName + " ")
                                                               + (o.Customer.Surname == null ? "" : o.Customer.Surname == "" ? "" : o.Customer.Surname + " ")
                                                               + "- " + o.Comments
                                                               + (o.Scheduled == null || o.DueDate == null ? "" : o.Scheduled == false ? "" : " - Due on " + Convert.ToDateTime(o.DueDate).ToLongDateString())
                                               }).ToList()
                                               .Concat(ctx.Purchases.Where(p => (p.PurchaseStatusId == (int)Purchases.Statuses.Status.InProgress || p.PurchaseStatusId == (int)Purchases.Statuses.Status.OnOrder) && p.AssignedUsers.Any(u => u.UserId == userId))
                                               .Select(p => new { p.Supplier, p })
                                               .ToList().Select(q =>
                                               {
                                                    // Purchases qualify when they are InProgress or
                                                    // OnOrder and assigned to userId. The Supplier is
                                                    // selected alongside each purchase, so it is
                                                    // available after ToList. The description has no "-
                                                    // " between the supplier and the comments. For
                                                    // example, id 77 with supplier "Bolt Co" and
                                                    // comments "Screws" gives "77 - Bolt Co Screws",
                                                    // followed by " - Required By ..." only when
                                                    // DateRequired is set.
                                                    ActiveJobData temp = new ActiveJobData();
                                                    temp.Date = q.p.DateCreated;
                                                    temp.ItemId = q.p.PurchaseId;
                                                    temp.ItemType = "PURCHASE";
                                                    temp.Description = (q.p.PurchaseId + " - "
                                                                         + (q.Supplier == null ? "" : q.Supplier.Name == null ? "" : q.Supplier.Name == "" ? "" : q.Supplier.Name + " ")
                                                                         + q.p.Comments
                                                                         + (q.p.DateRequired == null ? "" : " - Required By " + Convert.ToDateTime(q.p.DateRequired).ToLongDateString())
                                                                       ).ToString();

                                                    return temp;
                                               })).OrderByDescending(ao => ao.Date).ToList();
            }
            catch (Exception e)
            {
                // The exception produced by Exceptions.TranslatedException replaces the original,
                // and every method in this class follows the same pattern.
                throw Exceptions.TranslatedException(e);
            }
        }

        /// <summary>
        /// Applies the same rule used for purchase descriptions. A null supplier or an empty name
        /// gives "", and otherwise the name gets a trailing space, for example "Bolt Co" becomes
        /// "Bolt Co ".
        /// </summary>
        private static string GetSupplierName(IXTETOR.db.Supplier supplier)
        {
            if (supplier == null)
                return string.Empty;

            return (!string.IsNullOrEmpty(supplier.Name)) ? string.Concat(supplier.Name, " ") : "";
        }

        /// <summary>
        /// Reverses a point-of-sale order. It works in three steps, stock release, line reset and
        /// order cancel, with separate saves.
        /// </summary>
        public static void CancelPosOrder(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx == null ? RenvaTraConnector.ContextWithTracking() : ctx;
                // Stock is deallocated only in automatic stock-control mode, and this happens
                // before any line or order change is written.
                if (Config.Products.StockControlMode == Config.Products.StockControlModes.scmAutomatic) Products.StockControl.DeallocateProducts(orderNo);


                // Each detail line goes back to Picking. These changes are saved before the order
                // status changes, so the lines are already committed when the cancel is written.
                foreach (OrderDetail od in ctx.OrderDetails.Where(o => o.OrderNo == orderNo))
                {
                    od.StatusId = (int)OrderDetails.OrderDetailStatuses.Picking;
                    ctx.UpdateObject(od);
                }
                ctx.SaveChanges();

                var order = ctx.Orders.Where(o => o.OrderNo == orderNo).FirstOrDefault();
                // Cancelled is a system-reserved status, and this second SaveChanges writes it.
                order.StatusId = (int)Statuses.SystemReservedStatuses.Cancelled;
                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        /// <summary>
        /// Returns the LastModified date stamp of an order
        /// </summary>
        /// <param name="orderNo">OrderNo</param>
        /// <param name="ctx">Server connection object</param>
        /// <returns>DateTime? of lastModified</returns>
        public static DateTime? LastModified(int orderNo, PelviriaEntities ctx = null)
        {
            // Returns null both for orderNo 0 and for an order that is not found, so callers
            // cannot tell these cases apart from a null stamp.
            try
            {
                ctx = ctx == null ? RenvaTraConnector.ContextWithTracking() : ctx;

                // Treats 0 as "no order" and returns before any lookup.
                if (orderNo == 0) return null;

                Order order = Order(orderNo);

                if (order == null) return null;

                return order.LastModified;
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        /// <summary>
        /// Sets the LastModified date stamp on an order
        /// </summary>
        /// <param name="orderNo">OrderNo</param>
        /// <param name="ctx">Server connection object</param>
        public static void UpdateLastModified(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx == null ? RenvaTraConnector.ContextWithTracking() : ctx;

                Order order = Order(orderNo, ctx);
                // Stamps local time, not UTC.
                order.LastModified = DateTime.Now;
                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        /// <summary>
        /// Updates the status of an order
        /// </summary>
        /// <param name="orderNo">OrderNo</param>
        /// <param name="statusId">The ID of the status to update to</param>
        /// <param name="ctx">Server connection object</param>
        public static void UpdateStatus(int orderNo, int statusId, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                Order order = Order(orderNo, ctx);
                // Writes statusId exactly as given, with no check here that such a status exists.
                order.StatusId = statusId;
                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        /// <summary>
        /// Updates an order to invoiced
        /// </summary>
        /// <param name="orderNo">OrderNo</param>
        /// <param name="ctx">Server connection object</param>
        public static void UpdatePosOrderInvoiced(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                Order order = Order(orderNo, ctx);
                // Sets the invoice flag and date together. DateOrdered is filled only when it is
                // empty, so an existing order date is kept.
                order.Invoiced = true;
                order.DateInvoiced = DateTime.Now;
                if (order.DateOrdered == null)
                {
                    order.DateOrdered = DateTime.Now;
                }
                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        /// <summary>
        /// Completes a point-of-sale sale. The order is saved first, then stock is reduced for the
        /// lines not yet delivered or returned, and finally every line is marked Delivered.
        /// </summary>
        public static void ClosePosOrder(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                
                Order order = Order(orderNo, ctx);
                // The order gets the system-reserved Complete status. An empty DateOrdered is set
                // to now, and empty Comments default to "Shop Sale".
                order.StatusId = (int)Statuses.SystemReservedStatuses.Complete;
                if (order.DateOrdered == null)
                {
                    order.DateOrdered = DateTime.Now;
                }
                if (string.IsNullOrEmpty(order.Comments))
                {
                    order.Comments = "Shop Sale";
                }
                ctx.UpdateObject(order);
                ctx.SaveChanges();

                // Stock levels are not touched in manual stock-control mode, but the lines are
                // still marked Delivered below.
                if (Config.Products.StockControlMode != Config.Products.StockControlModes.scmManual)
                {
                    foreach (var od in Orders.OrderDetails.List(orderNo))
                    {
                        // Lines that are already Delivered or Returned are skipped, so their
                        // quantity is not deducted a second time.
                        if (od.StatusId != (int)Orders.OrderDetails.OrderDetailStatuses.Delivered && od.StatusId != (int)Orders.OrderDetails.OrderDetailStatuses.Returned)
                        {
                            // The new level is the current stock minus Qty. For example, stock 10
                            // and Qty 3 give 7. A null Qty counts as 0, so the level is rewritten
                            // unchanged, and a null Sku is passed on as -1.
                            var ns = Products.StockLevel(od.Sku ?? -1) - (od.Qty != null ? (int)od.Qty : 0);
                            Products.UpdateStockLevel(od.Sku ?? -1, ns, false);
                        }
                    }

                }
                // This must run after the stock loop. The loop relies on lines still having their
                // earlier status to decide which ones to deduct.
                Orders.OrderDetails.UpdateStatusAll(orderNo, (int)Orders.OrderDetails.OrderDetailStatuses.Delivered);
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }
        public static void UpdateDatePaid(int orderNo, DateTime datePaid, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                Order order = Order(orderNo, ctx);
                // Stores datePaid as passed and does not change the Paid flag, which UpdatePaid
                // sets separately.
                order.DatePaid = datePaid;
                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }
        public static void UpdatePaid(int orderNo, bool paid, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                Order order = Order(orderNo, ctx);
                // Changes only the Paid flag, leaving DatePaid untouched.
                order.Paid = paid;
                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }
        public static void UpdateInvoiced(int orderNo, bool invoiced, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                Order order = Order(orderNo, ctx);
                order.Invoiced = invoiced;
                // Setting invoiced to true stamps DateInvoiced with the current time, replacing
                // any earlier date on a repeat call. Setting it to false clears the date.
                if (invoiced)

                    order.DateInvoiced = DateTime.Now;

                else

                    order.DateInvoiced = null;

                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        /// <summary>
        /// Updates the order's 'UseTradeMargins' property.
        /// </summary>
        /// <param name="orderNo">OrderNo</param>
        /// <param name="useTradeMargins"></param>
        /// <param name="ctx">Server connection object</param>
        public static void UpdateUseTradeMargins(int orderNo, bool useTradeMargins, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                Order order = Order(orderNo, ctx);
                // Writes only the UseTradeMargins flag on the order.
                order.UseTradeMargins = useTradeMargins;
                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static void UpdateInternalNotes(int orderNo, string internalNotes, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                Order order = Order(orderNo, ctx);
                // Replaces the whole PrivateComments text. AddInternalNote appends to it instead.
                order.PrivateComments = internalNotes;
                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }
        public static void AddInternalNote(int orderNo, string internalNote, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                Order order = Order(orderNo, ctx);
                // Appends with no separator, so "A" then "B" gives "AB". When PrivateComments is
                // null, the result is just the new note, because C# string concatenation treats
                // null as empty.
                order.PrivateComments += internalNote;
                ctx.UpdateObject(order);
                ctx.SaveChanges();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }
        public static bool IsComplete(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                // Counts matching orders, so a missing order, or one whose status type is not
                // Complete, gives false.
                return ((from o in ctx.Orders
                         where o.OrderNo == orderNo && o.OrderStatus.OrderStatusTypeId == (int)Statuses.StatusTypes.Complete
                         select o).Count() > 0);
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static bool Invoiced(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                // Only an explicit Invoiced value of true counts, so a null flag or a missing
                // order gives false.
                return ((from o in ctx.Orders
                         where o.OrderNo == orderNo && o.Invoiced == true
                         select o).Count() > 0);
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }
        public static bool Paid(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                // A null Paid value is read as false.
                return Order(orderNo).Paid.GetValueOrDefault();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static string InternalNotes(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                // Projects only PrivateComments, so the rest of the order is not loaded.
                return ((from o in ctx.Orders where o.OrderNo == orderNo select new { o.PrivateComments }).FirstOrDefault()).PrivateComments;
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static int DefaultStatus(PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                // Takes the first status flagged DefaultType and returns its OrderStatusId.
                return ((from o in ctx.OrderStatuses where o.DefaultType == true select new { o.OrderStatusId }).FirstOrDefault()).OrderStatusId;
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }
        /// <summary>
        /// Returns the CustomerId of a given Order
        /// </summary>
        /// <param name="orderNo"></param>
        /// <param name="ctx"></param>
        /// <returns></returns>
        public static int CustomerId(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();
                // The null-conditional operator and GetValueOrDefault turn a missing order or a
                // null CustomerId into 0.
                int? customerId = (from o in ctx.Orders where o.OrderNo == orderNo select new { o.CustomerId }).FirstOrDefault()?.CustomerId;
                return customerId.GetValueOrDefault();
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }

        public static int CustomerNo(int orderNo, PelviriaEntities ctx = null)
        {
            try
            {
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                // Passes the shared context to CustomerId, then converts that id with
                // Customers.CustomerNo. A missing order therefore reaches Customers.CustomerNo as
                // id 0.
                int customerId = CustomerId(orderNo, ctx);
                return Customers.CustomerNo(customerId);
            }
            catch (Exception e)
            {
                throw Exceptions.TranslatedException(e);
            }
        }
    }
}
