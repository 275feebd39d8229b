using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using IXTETOR.db;
using Newtonsoft.Json;

namespace IXTETOR
{
    public static partial class Orders
    {
        /// <summary>
        ///     Common query actions on OrderStatus entity
        /// </summary>
        public static partial class Statuses
        {
            /// <summary>
            /// Return an order status for a given status Id
            /// </summary>
            /// <param name="statusId">Given status Id</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns>Order status</returns>
            public static OrderStatus Status(int statusId, PelviriaEntities ctx = null)
            {
                // A null context opens a new tracking context per call, so entities returned here
                // are tracked by that context and not by any context the caller holds.
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                     // Returns null when no status has this Id; callers that dereference the
                     // result must check first.
                     return ctx.OrderStatuses.Where(o => o.OrderStatusId == statusId).FirstOrDefault();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
            
            /// <summary>
            /// Add a new order status
            /// </summary>
            /// <param name="orderStatus">Given order</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns>Newly added order status Id</returns>
            public static int Add(OrderStatus orderStatus, PelviriaEntities ctx = null)
            {
                try
                {
                     if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // A fresh entity is built rather than attaching the caller's object, so the
                    // caller's instance stays untracked and System is always forced to false
                    // regardless of the input.
                    OrderStatus newStatus = new OrderStatus()
                    {
                        DefaultType = orderStatus.DefaultType,
                        Description = orderStatus.Description,
                        OrderStatusId = orderStatus.OrderStatusId,
                        OrderStatusTypeId = orderStatus.OrderStatusTypeId,
                        System = false
                    };
                    ctx.AddToOrderStatuses(newStatus);
                    ctx.SaveChanges();
                    // After SaveChanges the new entity carries the Id assigned by the store, which
                    // is why it is read back from the copy and not from the argument.
                    return newStatus.OrderStatusId;
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Delete an order status
            /// </summary>
            /// <param name="statusId">Given status Id</param>
            /// <param name="ctx">Optional entity context</param>
            public static void Delete(int statusId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // FirstOrDefault yields null for an unknown Id, and DeleteObject is then given
                    // null, so the call fails and the error is translated and rethrown.
                    OrderStatus toBeDeleted = ctx.OrderStatuses.Where(o => o.OrderStatusId == statusId).FirstOrDefault();
                    ctx.DeleteObject(toBeDeleted);
                    ctx.SaveChanges();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Update a given datatable with its order statuses
            /// </summary>
            /// <param name="orderStatuses">Given datatable</param>
            /// <param name="ctx">Optional entity context</param>
            public static void Update(DataTable orderStatuses, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Rows are processed one at a time with a save per row, so a failure part way
                    // through leaves earlier rows saved and later ones untouched.
                    foreach (DataRow row in orderStatuses.Rows)
                    {
                        // Unchanged rows are skipped so only client edits reach the server.
                        if (row.RowState != DataRowState.Unchanged)
                        {
                            OrderStatus orderStatus = new OrderStatus();
                            switch (row.RowState)
                            {
                                // Added rows go through Add without passing ctx, so each insert
                                // runs in its own new context; Add also ignores the System value
                                // read here and stores false.
                                case DataRowState.Added:
                                    orderStatus.Description = (string)row[Helpers.PropName(() => orderStatus.Description)];
                                    orderStatus.OrderStatusTypeId = (int)row[Helpers.PropName(() => orderStatus.OrderStatusTypeId)];
                                    // DefaultType and System may be DBNull on a new row and
                                    // default to false; the Modified branch below casts them
                                    // directly and has no such fallback.
                                    orderStatus.DefaultType = row[Helpers.PropName(() => orderStatus.DefaultType)] == DBNull.Value ? false : (bool)row[Helpers.PropName(() => orderStatus.DefaultType)];
                                    orderStatus.System = row[Helpers.PropName(() => orderStatus.System)] == DBNull.Value ? false : (bool)row[Helpers.PropName(() => orderStatus.System)];
                                    // The store-assigned Id is written back into the row so the
                                    // table matches the database after the insert.
                                    row[Helpers.PropName(() => orderStatus.OrderStatusId)] = Add(orderStatus);
                                    break;

                                // A deleted row's current values can no longer be read, so the Id
                                // must come from the Original version.
                                case DataRowState.Deleted:
                                    // Delete is called without ctx and so uses its own context.
                                    Delete((int)row[Helpers.PropName(() => orderStatus.OrderStatusId), DataRowVersion.Original]);
                                    break;

                                case DataRowState.Modified:
                                    // The entity is loaded through the shared ctx so the following
                                    // Update can mark it modified in the context that tracks it.
                                    OrderStatus updatedOrderStatus = Status((int)row[Helpers.PropName(() => orderStatus.OrderStatusId)], ctx);
                                    updatedOrderStatus.Description = (string)row[Helpers.PropName(() => updatedOrderStatus.Description)];
                                    updatedOrderStatus.DefaultType = (bool)row[Helpers.PropName(() => updatedOrderStatus.DefaultType)];
                                    updatedOrderStatus.OrderStatusTypeId = (int)row[Helpers.PropName(() => updatedOrderStatus.OrderStatusTypeId)];
                                    updatedOrderStatus.System = (bool)row[Helpers.PropName(() => updatedOrderStatus.System)];
                                    Update(updatedOrderStatus, ctx);
                                    break;
                            }
                        }
                    }
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Does the current order represent a complete status?
            /// </summary>
            /// <param name="orderStatusId">Given order Id</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns>True if order is complete else false</returns>
            public static bool IsComplete(int orderStatusId, PelviriaEntities ctx = null)
            {
                // Any status whose type is Complete counts; zero matches, including an unknown Id,
                // gives false.
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // The enum value is cast to int because OrderStatusTypeId is stored as an int;
                    // the StatusTypes numbers must match the stored type Ids.
                    return ctx.OrderStatuses.Where(o => o.OrderStatusId == orderStatusId && o.OrderStatusTypeId == (int)StatusTypes.Complete).Count() > 0;
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
            
            /// <summary>
            /// Does the current order represent an inactive status?
            /// </summary>
            /// <param name="orderStatusId">Given order Id</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns>True if order is inactive else false</returns>
            public static bool IsInactive(int orderStatusId, PelviriaEntities ctx = null)
            {
                try
                {
                     if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    return ctx.OrderStatuses.Where(o => o.OrderStatusId == orderStatusId && o.OrderStatusTypeId == (int)StatusTypes.Inactive).Count() > 0;
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
            
            /// <summary>
            /// Does the current order represent an active status?
            /// </summary>
            /// <param name="orderStatusId">Given order Id</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns>True if order is active else false</returns>
            public static bool IsActive(int orderStatusId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    return ctx.OrderStatuses.Where(o => o.OrderStatusId == orderStatusId && o.OrderStatusTypeId == (int)StatusTypes.Active).Count() > 0;
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
            
            /// <summary>
            /// Does the current order represent a quote status?
            /// </summary>
            /// <param name="orderStatusId">Given order Id</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns>True if order is a quote else false</returns>
            public static bool IsQuote(int orderStatusId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    return ctx.OrderStatuses.Where(o => o.OrderStatusId == orderStatusId && o.OrderStatusTypeId == (int)StatusTypes.Quote).Count() > 0;
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
            
            /// <summary>
            /// List all order statuses
            /// </summary>
            /// <param name="ctx">Optional entity context</param>
            public static List<StatusData> ListSummary(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Only Id and description are projected, sorted by description for display.
                    return ctx.OrderStatuses.OrderBy(o => o.Description).Select(o => new StatusData { StatusId = o.OrderStatusId, Name = o.Description }).ToList();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// List all order statuses
            /// </summary>
            /// <param name="ctx">Optional entity context</param>
            public static List<OrderStatus> List(PelviriaEntities ctx = null)
            {
                try
                {
                     if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    return ctx.OrderStatuses.OrderBy(o => o.Description).ToList();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Used to check whether a given order status is being used by an order.
            /// If so, cannot delete
            /// </summary>
            /// <param name="statusId">Given status Id</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns>Count of order using given status such that > 0 indicates its in use</returns>
            public static int ReferenceCount(int statusId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Counts orders referencing the status; a result above zero means the status
                    // is still in use.
                    return ctx.Orders.Where(o => o.StatusId == statusId).Count();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
            
            /// <summary>
            /// Order status types
            /// </summary>
            public static class Types
            {
                /// <summary>
                /// List of standard order status types
                /// </summary>
                /// <param name="ctx">Optional entity context</param>
                /// <returns>List of standard order status types</returns>
                public static List<OrderStatusType> List(PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                        return ctx.OrderStatusTypes.OrderBy(o => o.Description).ToList();
                    }
                    catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
                }
            }
            
            /// <summary>
            /// Order status types
            /// </summary>
            public enum StatusTypes
            {
                /// <summary>
                /// Quote status type
                /// </summary>
                Quote = 1,

                /// <summary>
                /// Active status type
                /// </summary>
                Active = 2,

                /// <summary>
                /// Inactive status type
                /// </summary>
                Inactive = 3,

                /// <summary>
                /// Closed or complete status type
                /// </summary>
                Complete = 4
            }

            /// <summary>
            /// Order status that are used by the system and can't be touched
            /// </summary>
            public enum SystemReservedStatuses
            {
                /// <summary>
                /// A delivery status
                /// </summary>
                Delivery = 1,

                /// <summary>
                /// Awaiting parts status
                /// </summary>
                AwaitingParts = 2,

                /// <summary>
                /// Complete status
                /// </summary>
                Complete = 6,
                
                /// <summary>
                /// Quote conversion status
                /// </summary>
                QuoteCompleted = 7,
                
                /// <summary>
                /// Cancelled status
                /// </summary>
                Cancelled = 9,
                
                /// <summary>
                /// In progress status
                /// </summary>
                InProgress = 10,
                
                /// <summary>
                /// New order status
                /// </summary>
                NewOrder = 11,
                
                /// <summary>
                /// Quote in progress status
                /// </summary>
                QuoteInProgress = 13,
            }

            /// <summary>
            /// Order status view
            /// </summary>
            public class StatusData
            {
                /// <summary>
                /// Status Id
                /// </summary>
                public int StatusId { get; set; }

                /// <summary>
                /// Name/Description of status
                /// </summary>
                public string Name { get; set; }
            }
        }
    }
}
