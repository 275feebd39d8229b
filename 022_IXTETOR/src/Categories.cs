/*
 * Reads and changes product categories and, for some operations, the products that belong to them.
 * Every method takes an optional context; when none is passed it opens its own tracking context
 * through RenvaTraConnector, so callers that pass one share its tracked entities and its pending
 * changes. Lookups are LINQ queries on ProductCategories, ProductSubcategories or Products. Writes
 * mark entities with AddToProductCategories, UpdateObject or DeleteObject and then call
 * SaveChanges. Any exception is rethrown through Exceptions.TranslatedException, so callers see
 * the translated form rather than the raw one.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;

namespace IXTETOR
{

    public static partial class Products
    {
        public static partial class Categories
        {
            #region Add / Delete

            /// <summary>
            /// Creates a category with CategoryTypeId 1 and SystemReserved false, which is the kind
            /// List returns when system categories are excluded. The new CategoryId is read only
            /// after SaveChanges has run. With a caller-supplied context, that save also sends
            /// anything else already pending on it.
            /// </summary>
            public static int Add(string CategoryName, double DefaultRetailMargin, double DefaultTradeMargin, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var productCategory = new ProductCategory();
                    productCategory.Description = CategoryName;
                    productCategory.DefaultRetailMargin = DefaultRetailMargin;
                    productCategory.DefaultTradeMargin = DefaultTradeMargin;
                    productCategory.CategoryTypeId = 1;
                    productCategory.SystemReserved = false;

                    ctx.AddToProductCategories(productCategory);
                    ctx.SaveChanges();

                    return productCategory.CategoryId;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Deletes the first category whose CategoryId matches. The lookup result goes straight
            /// to DeleteObject, so the id is expected to exist. Products and subcategories that
            /// refer to the category are not touched here.
            /// </summary>
            public static void Delete(int CategoryId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var category = ctx.ProductCategories.Where(c => c.CategoryId == CategoryId).FirstOrDefault<ProductCategory>();

                    ctx.DeleteObject(category);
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
            /// Returns categories sorted by Description. With IncludeSystemCategories false, only
            /// rows with CategoryTypeId 1 are returned, which covers every row created by Add. With
            /// true, rows of every type are returned.
            /// </summary>
            public static List<ProductCategory> List(bool IncludeSystemCategories = false, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    if (IncludeSystemCategories)
                        return (ctx.ProductCategories.OrderBy(c => c.Description)).ToList<ProductCategory>();
                    else
                        return (ctx.ProductCategories.Where(c => c.CategoryTypeId == 1).OrderBy(c => c.Description)).ToList<ProductCategory>();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }

            /// <summary>
            /// Returns the tracked category entity, or null when the id matches nothing. With a
            /// shared context the caller can change it and save through that context.
            /// </summary>
            public static ProductCategory Category(int CategoryId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductCategories.Where(c => c.CategoryId == CategoryId).FirstOrDefault();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Returns the category's Description, or an empty string rather than null when no row
            /// has the id, so callers can display the result without a null check.
            /// </summary>
            public static string Name(int CategoryId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var category = ctx.ProductCategories.Where(sc => sc.CategoryId == CategoryId).FirstOrDefault();
                    if (category == null)
                        return string.Empty;
                
                    return category.Description;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Finds a category by exact Description match and returns its id, or 0 when none
            /// matches. Names are not checked for uniqueness here, so with duplicates the first row
            /// the query yields wins.
            /// </summary>
            public static int Id(string CategoryName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var category = ctx.ProductCategories.Where(x => x.Description == CategoryName).FirstOrDefault();
                    if (category == null)
                        return 0;
                    else
                        return category.CategoryId;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }

            /// <summary>
            /// Counts every category except the row whose CategoryId is -100, so that row never
            /// contributes to the total.
            /// </summary>
            public static int Count(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductCategories.Where(c => c.CategoryId != -100).Count();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// True when at least one category's Description equals CategoryName exactly.
            /// Categories of every type are searched, not only type 1.
            /// </summary>
            public static bool Exists(string CategoryName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductCategories.Where(c => c.Description == CategoryName).Count() > 0;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Projects only the nullable margin column. FirstOrDefault yields null both when no
            /// category has the id and when its margin is null, and both become 0. A caller
            /// therefore cannot tell an unknown category from a zero margin.
            /// </summary>
            public static double DefaultRetailMargin(int CategoryId, PelviriaEntities ctx = null)
            {
                double? margin;

                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    margin = ctx.ProductCategories.Where(c => c.CategoryId == CategoryId).Select(c => c.DefaultRetailMargin).FirstOrDefault();

                    return margin == null ? 0 : (double)margin;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Same scheme as DefaultRetailMargin for the trade margin: an unknown category and a
            /// null column both give 0.
            /// </summary>
            public static double DefaultTradeMargin(int CategoryId, PelviriaEntities ctx = null)
            {
                double? margin;

                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();


                    margin = ctx.ProductCategories.Where(c => c.CategoryId == CategoryId).Select(c => c.DefaultTradeMargin).FirstOrDefault();

                    return margin == null ? 0 : (double)margin;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }
            #endregion

            #region Rename Category

            /// <summary>
            /// Renames in place by loading the tracked entity, changing Description, marking it
            /// modified and saving. The id must match a row, because the loaded entity is used
            /// without a null check. No check for another category with the same name is made here.
            /// </summary>
            public static void Rename(int CategoryId, string CategoryName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var category = ctx.ProductCategories.Where(c => c.CategoryId == CategoryId).FirstOrDefault<ProductCategory>();
                    category.Description = CategoryName;
                    ctx.UpdateObject(category);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            #endregion

            #region Update defaults

            /// <summary>
            /// Changes only the category's stored default. Products already in the category keep
            /// their own RetailMargin until UpdateProductsRetailMargin is called.
            /// </summary>
            public static void UpdateDefaultRetailMargin(int CategoryId, double Margin, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var category = ctx.ProductCategories.Where(c => c.CategoryId == CategoryId).FirstOrDefault();
                    category.DefaultRetailMargin = Margin;
                    ctx.UpdateObject(category);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Trade counterpart of UpdateDefaultRetailMargin. Products keep their TradeMargin
            /// until UpdateProductsTradeMargin runs.
            /// </summary>
            public static void UpdateDefaultTradeMargin(int CategoryId, double Margin, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var category = ctx.ProductCategories.Where(c => c.CategoryId == CategoryId).FirstOrDefault();
                    category.DefaultTradeMargin = Margin;
                    ctx.UpdateObject(category);
                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Overwrites RetailMargin on every product whose CategoryId matches, whatever its
            /// subcategory. Each product is marked modified as the query is enumerated, and one
            /// SaveChanges at the end sends all of them, so no product is saved before the loop
            /// finishes. With no matching products, the loop adds nothing for the save to send.
            /// </summary>
            public static void UpdateProductsRetailMargin(int CategoryId, double Margin, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    foreach (var product in ctx.Products.Where(p => p.CategoryId == CategoryId))
                    {
                        product.RetailMargin = Margin;
                        ctx.UpdateObject(product);
                    }

                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Trade counterpart of UpdateProductsRetailMargin: every product with the CategoryId
            /// gets the same TradeMargin, all sent in the single save after the loop.
            /// </summary>
            public static void UpdateProductsTradeMargin(int CategoryId, double Margin, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    foreach (var product in ctx.Products.Where(p => p.CategoryId == CategoryId))
                    {
                        product.TradeMargin = Margin;
                        ctx.UpdateObject(product);
                    }

                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }

            }

            /// <summary>
            /// Sets every product in the category to the given Published value, regardless of each
            /// product's previous flag, and sends all of them in one save at the end.
            /// </summary>
            public static void PublishProducts(int CategoryId, bool Publish, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    foreach (var product in ctx.Products.Where(p => p.CategoryId == CategoryId))
                    {
                        product.Published = Publish;
                        ctx.UpdateObject(product);
                    }

                    ctx.SaveChanges();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Returns the category's DefaultLoyaltyPoints as stored. Unlike the margin getters,
            /// null is passed through to the caller, and an unknown category also gives null.
            /// </summary>
            public static int? DefaultLoyaltyPoints(int CategoryId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductCategories.Where(c => c.CategoryId == CategoryId).Select(c => c.DefaultLoyaltyPoints).FirstOrDefault();
                }
                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Loads the category, sets its default loyalty points and saves. The id must match a
            /// row. Products in the category are not changed.
            /// </summary>
            public static void UpdateDefaultLoyaltyPoints(int CategoryId, int LoyaltyPoints, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var category = ctx.ProductCategories.Where(c => c.CategoryId == CategoryId).FirstOrDefault();
                    category.DefaultLoyaltyPoints = LoyaltyPoints;
                    ctx.UpdateObject(category);
                    ctx.SaveChanges();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Picks the subcategory of this category that sorts first by Description, ignoring
            /// subcategories whose id is zero or negative. For example, with subcategories Cables
            /// (id 7), Adapters (id 4) and one with id -100, it returns 4. It returns 0 when no
            /// subcategory qualifies, which no qualifying id can equal.
            /// </summary>
            public static int DefaultSubCategory(int CategoryId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var subCategories = ctx.ProductSubcategories.Where(sc => sc.CategoryId == CategoryId && sc.SubCategoryId > 0).OrderBy(sc => sc.Description).ToList();
                    if (subCategories.Count == 0)
                        return 0;

                    return subCategories[0].SubCategoryId;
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
