/*
 * Manages product condition records: adding, deleting and renaming them, looking them up by id or
 * name, and listing them in SortOrder for display. Each method works on a caller-supplied context
 * or opens its own tracking context, and rethrows failures through Exceptions.TranslatedException.
 * The lookup methods report an absent row as 0, null or false rather than throwing.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;
using System.Threading.Tasks;

namespace IXTETOR
{
    public static partial class Products
    {
        public static class Conditions
        {
            #region Add / Delete

            /// <summary>
            /// Only Description is set. SortOrder and Default keep whatever a new entity starts
            /// with, so the new condition's position in List and DropDownListDataAsync depends on
            /// those values. The Id is read after SaveChanges.
            /// </summary>
            public static int Add(string Name, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    ProductCondition productCondition = new ProductCondition();

                    productCondition.Description = Name;
                    ctx.AddToProductConditions(productCondition);
                    ctx.SaveChanges();

                    return productCondition.Id;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Deletes the first condition with the id; the lookup result is passed straight to
            /// DeleteObject.
            /// </summary>
            public static void Delete(int conditionId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    ProductCondition productCondition = ctx.ProductConditions.Where(c => c.Id == conditionId).FirstOrDefault<ProductCondition>();

                    ctx.DeleteObject(productCondition);
                    ctx.SaveChanges();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            #endregion

            #region Utility methods

            /// <summary>
            /// Projects just Description, so an unknown id gives null, not the empty string
            /// Categories.Name returns.
            /// </summary>
            public static string Name(int conditionId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductConditions.Where(c => c.Id == conditionId).Select(c => c.Description).FirstOrDefault();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// True when a condition with this id exists; counts rows rather than loading one.
            /// </summary>
            public static bool Exists(int conditionId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductConditions.Where(c => c.Id == conditionId).Count() > 0;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// True when at least one condition's Description equals Name exactly.
            /// </summary>
            public static bool Exists(string Name, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductConditions.Where(c => c.Description == Name).Count() > 0;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }


            /// <summary>
            /// Projects the Id into an anonymous object so that an absent row comes back as null.
            /// The null-conditional and ?? 0 then turn that into 0, so an unknown name yields 0
            /// instead of an exception.
            /// </summary>
            public static int Id(string Name, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return (ctx.ProductConditions.Where(c => c.Description == Name).Select(c => new { c.Id })).FirstOrDefault()?.Id ?? 0;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Returns all conditions ordered by SortOrder, including any with Id 0 or below.
            /// DropDownListDataAsync is the filtered variant.
            /// </summary>
            public static List<ProductCondition> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return (ctx.ProductConditions.OrderBy(c => c.SortOrder)).ToList<ProductCondition>();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Returns the Id of a condition flagged Default, or 0 when none is. No ordering is
            /// applied, so if several rows are flagged, the one returned is whichever the query
            /// yields first.
            /// </summary>
            public static int DefaultId(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var condition = ctx.ProductConditions.Where(c => c.Default == true).FirstOrDefault();
                    return condition?.Id ?? 0;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            #endregion

            #region Rename condition

            /// <summary>
            /// Loads, renames, marks modified and saves. The id must match a row, and no
            /// duplicate-name check is made.
            /// </summary>
            public static void Rename(int conditionId, string conditionName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    ProductCondition productCondition = ctx.ProductConditions.Where(c => c.Id == conditionId).FirstOrDefault<ProductCondition>();
                    productCondition.Description = conditionName;
                    ctx.UpdateObject(productCondition);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            #endregion

            #region Drop-down list data

            /// <summary>
            /// Id and name pair shaped for binding a drop-down list, without carrying the full
            /// entity.
            /// </summary>
            public class DropDownListData
            {
                public int ConditionId { get; set; }
                public string Name { get; set; }
            }

            /// <summary>
            /// Runs the synchronous query on a pool thread with Task.Run and awaits it. Because the
            /// await is inside the try, an exception raised by the query surfaces here and is
            /// translated like the synchronous methods' errors. Only conditions with Id above 0 are
            /// offered, in SortOrder.
            /// </summary>
            public async static Task<List<DropDownListData>> DropDownListDataAsync(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return await Task.Run(() => ctx.ProductConditions.Where(c => c.Id > 0)
                                                                    .OrderBy(c => c.SortOrder)
                                                                    .Select(c => new DropDownListData { ConditionId = c.Id, Name = c.Description })
                                                                    .ToList());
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
