using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using IXTETOR.db;

namespace IXTETOR
{
    public static partial class Orders
    {
        /// <summary>
        /// Provides an interface to manage the hours that are generated against
        /// a job number/order. These hours typically are generated via the engineers
        /// going to the client's site to carry out the work
        /// </summary>
        public static class Hours
        {
            /// <summary>
            /// List the hours worked for a given order/job number
            /// </summary>
            /// <param name="orderNo">Given order/job number</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns></returns>
            public static List<JobHours> List(int orderNo, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    // Hours are returned in clock-on order for display.
                    return ctx.JobHours.Where(j => j.OrderNo == orderNo).OrderBy(j => j.ClockOnTime).ToList();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
            
            /// <summary>
            /// Update an existing hours record
            /// </summary>
            /// <param name="hours">Given hours record with updates</param>
            /// <param name="ctx">Given entity context</param>
            public static void Update(JobHours hours, PelviriaEntities ctx)
            {
                try
                {
                     // ctx is required here because the entity must already be tracked by the
                     // context it was loaded from.
                     ctx.UpdateObject(hours);
                    ctx.SaveChanges();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }
            
            /// <summary>
            /// Update a given datatble of hours for a particular order number/job number
            /// </summary>
            /// <param name="jobHours">Given hours</param>
            /// <param name="orderNo">Given order number</param>
            /// <param name="ctx">Optional entity context</param>
            public static void Update(DataTable jobHours, int orderNo, PelviriaEntities ctx = null)
            {
                try
                {
                    // Rows are saved one by one; on failure earlier rows are kept and
                    // AcceptChanges is skipped.
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    foreach (DataRow row in jobHours.Rows)
                    {
                        // Rows with no UserId are ignored entirely, including when deleted or
                        // modified, so such rows are never saved.
                        if (row.RowState != DataRowState.Unchanged && !IXTETOR.Helpers.IsDBNull(row["UserId", row.RowState == DataRowState.Deleted ? DataRowVersion.Original : DataRowVersion.Current]))
                        {
                            JobHours hours = new JobHours();
                            switch (row.RowState)
                            {
                                case DataRowState.Added:
                                    // OrderNo always comes from the argument, not the row, so
                                    // every saved record belongs to the given order.
                                    hours.OrderNo = orderNo;
                                    hours.UserId = (int?)row[Helpers.PropName(() => hours.UserId)];
                                    hours.ClockOnTime = (DateTime?)row[Helpers.PropName(() => hours.ClockOnTime)];
                                    hours.ClockOffTime = row[Helpers.PropName(() => hours.ClockOffTime)] as DateTime?;
                                    // Add is called without ctx and uses its own context; the new
                                    // Id is written back to the row.
                                    row[Helpers.PropName(() => hours.JobHoursId)] = Add(hours);
                                    break;

                                case DataRowState.Deleted:
                                    // A deleted row's values are only readable from the Original
                                    // version.
                                    Delete((int)row[Helpers.PropName(() => hours.JobHoursId), DataRowVersion.Original]);
                                    break;

                                case DataRowState.Modified:
                                    // Loaded through the shared ctx so Update can mark it modified
                                    // in the same context.
                                    JobHours updatedHours = Hour((int)row[Helpers.PropName(() => hours.JobHoursId)], ctx);
                                    updatedHours.OrderNo = orderNo;
                                    updatedHours.UserId = (int?)row[Helpers.PropName(() => updatedHours.UserId)];
                                    updatedHours.ClockOnTime = (DateTime?)row[Helpers.PropName(() => updatedHours.ClockOnTime)];
                                    updatedHours.ClockOffTime = row[Helpers.PropName(() => updatedHours.ClockOffTime)] as DateTime?;
                                    Update(updatedHours, ctx);
                                    break;
                            }
                        }
                    }
                    // Clears row states once every change has been saved, so HasChanges then
                    // reports false.
                    jobHours.AcceptChanges();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Return an hours record
            /// </summary>
            /// <param name="hoursId">Given hours Id</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns></returns>
            public static JobHours Hour(int hoursId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                     return ctx.JobHours.Where(j => j.JobHoursId == hoursId).FirstOrDefault();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Add an hours entity
            /// </summary>
            /// <param name="hours">Given hours entity</param>
            /// <param name="ctx">Optional entity context</param>
            /// <returns></returns>
            public static int Add(JobHours hours, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    JobHours jobHours = new JobHours()
                        {
                            ClockOnTime = hours.ClockOnTime,
                            ClockOffTime = hours.ClockOffTime,
                            UserId = hours.UserId,
                            OrderNo = hours.OrderNo,
                        };
                    ctx.AddToJobHours(jobHours);
                    ctx.SaveChanges();
                    return jobHours.JobHoursId;
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Delete a certain hours record
            /// </summary>
            /// <param name="hoursId">Given hours Id</param>
            /// <param name="ctx">Optional entity context</param>
            public static void Delete(int hoursId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                    JobHours toBeDeleted = ctx.JobHours.Where(j => j.JobHoursId == hoursId).FirstOrDefault();
                    ctx.DeleteObject(toBeDeleted);
                    ctx.SaveChanges();
                }
                catch (Exception err) { throw IXTETOR.Exceptions.TranslatedException(err); }
            }

            /// <summary>
            /// Has this hours data table been changed on the client?
            /// </summary>
            /// <param name="dt">Given hours datatable</param>
            /// <returns></returns>
            public static bool HasChanges(DataTable dt)
            {
                // A null table is treated as having no changes.
                if (dt == null) return false;
                // GetChanges returns null when no row is added, modified or deleted.
                return dt.GetChanges() != null;
            }
        }
    }
}
