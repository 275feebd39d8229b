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
        /// Common query actions on OrderType entity
        /// </summary>
        public static class Types
        {
            /// <summary>
            /// Used to check whether a given order type is being used by an order.
            /// If so, cannot delete
            /// </summary>
            /// <param name="orderTypeId">Given order type Id</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns>Count of order using given order type such that > 0 indicates its in use</returns>
            public static int ReferenceCount(int orderTypeId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Counts orders referencing the type; above zero means the type is still in
                    // use.
                    return ctx.Orders.Where(o => o.OrderTypeId == orderTypeId).Count();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// List of order types
            /// </summary>
            /// <param name="ctx">Optional entity context</param>
            /// <returns>List of order types</returns>
            public static List<OrderType> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    return ctx.OrderTypes.OrderBy(o => o.Description).ToList();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Update a given datatable with its order types
            /// </summary>
            /// <param name="orderTypes">Given datatable</param>
            /// <param name="ctx">Optional entity context</param>
            public static void Update(DataTable orderTypes, PelviriaEntities ctx = null)
            {
                try
                {
                    // Each row is saved on its own, so a failure stops the loop with earlier rows
                    // already saved and AcceptChanges not reached.
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    foreach (DataRow row in orderTypes.Rows)
                    {
                        if (row.RowState != DataRowState.Unchanged)
                        {
                            OrderType orderType = new OrderType();
                            switch (row.RowState)
                            {
                                case DataRowState.Added:
                                    // Added rows go through Add without ctx, so each insert uses a
                                    // new context.
                                    orderType.Description = (string)row[Helpers.PropName(() => orderType.Description)];
                                    // Writes the store-assigned Id back into the row so it lines
                                    // up with the database.
                                    row[Helpers.PropName(() => orderType.OrderTypeId)] = Add(orderType);
                                    break;

                                case DataRowState.Deleted:
                                    // Deleted rows only expose values through the Original
                                    // version.
                                    Delete((int)row[Helpers.PropName(() => orderType.OrderTypeId), DataRowVersion.Original]);
                                    break;

                                case DataRowState.Modified:
                                    // Loaded through the shared ctx so the Update below works
                                    // against the context tracking the entity; a null result for a
                                    // missing Id makes the next line throw.
                                    OrderType updatedOrderType = Type((int)row[Helpers.PropName(() => orderType.OrderTypeId)], ctx);
                                    updatedOrderType.Description = (string)row[Helpers.PropName(() => updatedOrderType.Description)];
                                    Update(updatedOrderType, ctx);
                                    break;
                            }
                        }
                    }
                    // Marks every row Unchanged only after all rows succeeded, so a later save
                    // does not resend the same changes.
                    orderTypes.AcceptChanges();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
            
            /// <summary>
            /// Update an existing order type
            /// </summary>
            /// <param name="orderType">Given order type</param>
            /// <param name="ctx">Optional entity context</param>
            public static void Update(OrderType orderType, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                     // UpdateObject requires the entity to be tracked by this ctx; passing an
                     // entity loaded in another context fails.
                     ctx.UpdateObject(orderType);
                    ctx.SaveChanges();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
            
            /// <summary>
            /// Return a particular order type for a given id
            /// </summary>
            /// <param name="orderTypeId">Given order Id</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns></returns>
            public static OrderType Type(int orderTypeId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    return ctx.OrderTypes.Where(o => o.OrderTypeId == orderTypeId).FirstOrDefault();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
            
            /// <summary>
            /// Add a new order type
            /// </summary>
            /// <param name="orderType">Given order type</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns>Newly added order type Id</returns>
            public static int Add(OrderType orderType, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // A copy is added so the caller's object stays untracked; the returned Id is
                    // the one assigned on save.
                    OrderType type = new OrderType()
                    {
                        OrderTypeId = orderType.OrderTypeId,
                        Description = orderType.Description,
                    };
                    ctx.AddToOrderTypes(type);
                    ctx.SaveChanges();
                    return type.OrderTypeId;
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Delete an order type
            /// </summary>
            /// <param name="orderTypeId">Given type Id</param>
            /// <param name="ctx">Optional entity context</param>
            public static void Delete(int orderTypeId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // A null result for an unknown Id is passed to DeleteObject, which then fails
                    // and the error is translated.
                    OrderType toBeDeleted = ctx.OrderTypes.Where(o => o.OrderTypeId == orderTypeId).FirstOrDefault(); ;
                    ctx.DeleteObject(toBeDeleted);
                    ctx.SaveChanges();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
        }
    }
}
