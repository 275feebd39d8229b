/*
 * Manages product subcategories, each tied to a parent category through CategoryId, and the
 * products assigned to them. The methods mirror the category ones: add, delete, rename, lookups by
 * id or name, default margins and loyalty points, and bulk updates of product margins that select
 * products by SubcategoryId. Each method uses a caller-supplied context or opens its own tracking
 * one, and rethrows failures through Exceptions.TranslatedException. Unlike the category margin
 * getters, the subcategory ones return null rather than 0 when nothing is stored.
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
            public static class Subcategories
            {
                #region Add / Delete

                /// <summary>
                /// Creates a subcategory under CategoryId with type 1, the type List returns by
                /// default. The parent id is not checked here. The SubCategoryId is read after
                /// SaveChanges.
                /// </summary>
                public static int Add(string SubcategoryName, int CategoryId, double DefaultRetailMargin, double DefaultTradeMargin, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        var productSubCategory = new ProductSubcategory();
                        productSubCategory.Description = SubcategoryName;
                        productSubCategory.CategoryId = CategoryId;
                        productSubCategory.DefaultRetailMargin = DefaultRetailMargin;
                        productSubCategory.DefaultTradeMargin = DefaultTradeMargin;
                        productSubCategory.CategoryTypeId = 1;

                        ctx.AddToProductSubcategories(productSubCategory);
                        ctx.SaveChanges();

                        return productSubCategory.SubCategoryId;
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Deletes the first subcategory with the id; the lookup result goes straight to
                /// DeleteObject. Products that reference the subcategory are not changed here.
                /// </summary>
                public static void Delete(int SubcategoryId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        var productSubCategory = ctx.ProductSubcategories.Where(c => c.SubCategoryId == SubcategoryId).FirstOrDefault<ProductSubcategory>();

                        ctx.DeleteObject(productSubCategory);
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
                /// Returns the subcategories of one parent, sorted by Description. With
                /// IncludeSystemSubcategories false, only type 1 rows are returned; with true,
                /// every type is returned.
                /// </summary>
                public static List<ProductSubcategory> List(int ParentCategoryId, bool IncludeSystemSubcategories = false, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        if (IncludeSystemSubcategories)
                            return (ctx.ProductSubcategories.Where(c => c.CategoryId == ParentCategoryId).OrderBy(c => c.Description)).ToList<ProductSubcategory>();
                        else
                            return (ctx.ProductSubcategories.Where(c => c.CategoryTypeId == 1 && c.CategoryId == ParentCategoryId).OrderBy(c => c.Description)).ToList<ProductSubcategory>();
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }

                }

                /// <summary>
                /// Returns all subcategories of every category and every type, with no ordering
                /// applied.
                /// </summary>
                public static List<ProductSubcategory> List(PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();
                    
                        return (ctx.ProductSubcategories.Select(c => c)).ToList<ProductSubcategory>();
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Returns the tracked subcategory, or null when the id matches nothing.
                /// </summary>
                public static ProductSubcategory Subcategory(int subcategoryId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        var subcategory = ctx.ProductSubcategories.Where(c => c.SubCategoryId == subcategoryId).FirstOrDefault();
                        return subcategory;
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Returns the Description, or an empty string when the id is unknown, the same
                /// convention as Categories.Name.
                /// </summary>
                public static string Name(int SubcategoryId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        ProductSubcategory productSubcategory = ctx.ProductSubcategories.Where(sc => sc.SubCategoryId == SubcategoryId).FirstOrDefault();

                        if (productSubcategory == null)
                            return string.Empty;

                        return productSubcategory.Description;
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Counts subcategories other than the one with id -100.
                /// </summary>
                public static int Count(PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        return ctx.ProductSubcategories.Where(c => c.SubCategoryId != -100).Count();
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Returns the parent category of a subcategory, or 0 when the subcategory is
                /// unknown or its CategoryId is null. Products.UpdateSubcategory uses it to keep a
                /// product's CategoryId in step.
                /// </summary>
                public static int CategoryId(int SubcategoryId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        int? categoryId = (from sc in ctx.ProductSubcategories where sc.SubCategoryId == SubcategoryId select sc.CategoryId).FirstOrDefault();
                        return categoryId == null ? 0 : (int)categoryId;
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }


                /// <summary>
                /// Looks the name up within one parent category only, so the same name under
                /// another category is not found. Returns 0 when the name is absent.
                /// </summary>
                public static int Id(string SubcategoryName, int CategoryId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        var productSubCategory = ctx.ProductSubcategories.Where(x => x.Description == SubcategoryName && x.CategoryId == CategoryId).FirstOrDefault();
                        if (productSubCategory == null)
                            return 0;
                        else
                            return productSubCategory.SubCategoryId;
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }

                }

                /// <summary>
                /// Unlike Id, this searches every category, so the name being used under any parent
                /// makes the result true.
                /// </summary>
                public static bool Exists(string SubcategoryName, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        return ctx.ProductSubcategories.Where(sc => sc.Description == SubcategoryName).Count() > 0;
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Returns the stored default unchanged: null for an unknown id or a null column,
                /// where Categories.DefaultRetailMargin would give 0.
                /// </summary>
                public static double? DefaultRetailMargin(int SubcategoryId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        return ctx.ProductSubcategories.Where(c => c.SubCategoryId == SubcategoryId).Select(c => c.DefaultRetailMargin).FirstOrDefault();
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Trade counterpart of DefaultRetailMargin, with the same null handling.
                /// </summary>
                public static double? DefaultTradeMargin(int SubcategoryId, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        return ctx.ProductSubcategories.Where(c => c.SubCategoryId == SubcategoryId).Select(c => c.DefaultTradeMargin).FirstOrDefault();

                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }
                #endregion

                #region Rename Subcategory

                /// <summary>
                /// Loads, renames, marks modified and saves. The id must match a row, and no
                /// duplicate-name check is made.
                /// </summary>
                public static void Rename(int SubcategoryId, string SubcategoryName, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        var subCategory = ctx.ProductSubcategories.Where(c => c.SubCategoryId == SubcategoryId).FirstOrDefault<ProductSubcategory>();
                        subCategory.Description = SubcategoryName;
                        ctx.UpdateObject(subCategory);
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
                /// Changes only the subcategory's default. Products keep their own RetailMargin
                /// until UpdateProductsRetailMargin runs.
                /// </summary>
                public static void UpdateDefaultRetailMargin(int SubcategoryId, double Margin, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        var subCategory = ctx.ProductSubcategories.Where(c => c.SubCategoryId == SubcategoryId).FirstOrDefault();
                        subCategory.DefaultRetailMargin = Margin;
                        ctx.UpdateObject(subCategory);
                        ctx.SaveChanges();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Trade counterpart: only the subcategory's stored default changes, and products
                /// keep their TradeMargin.
                /// </summary>
                public static void UpdateDefaultTradeMargin(int SubcategoryId, double Margin, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        var subCategory = ctx.ProductSubcategories.Where(c => c.SubCategoryId == SubcategoryId).FirstOrDefault();
                        subCategory.DefaultTradeMargin = Margin;
                        ctx.UpdateObject(subCategory);
                        ctx.SaveChanges();
                    }
                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Sets the subcategory's default loyalty points and saves. The id must match a
                /// row, and products are not changed.
                /// </summary>
                public static void UpdateDefaultLoyaltyPoints(int SubcategoryId, int LoyaltyPoints, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        var subCategory = ctx.ProductSubcategories.Where(c => c.SubCategoryId == SubcategoryId).FirstOrDefault();
                        subCategory.DefaultLoyaltyPoints = LoyaltyPoints;
                        ctx.UpdateObject(subCategory);
                        ctx.SaveChanges();
                    }

                    catch (Exception ex)
                    {
                        throw Exceptions.TranslatedException(ex);
                    }
                }

                /// <summary>
                /// Overwrites RetailMargin on every product whose SubcategoryId matches and sends
                /// all the changes in one save at the end. This is narrower than the category-level
                /// update, which reaches every product with the parent CategoryId.
                /// </summary>
                public static void UpdateProductsRetailMargin(int SubcategoryId, double Margin, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        foreach (var product in ctx.Products.Where(p => p.SubcategoryId == SubcategoryId))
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
                /// Trade counterpart of UpdateProductsRetailMargin: every product with the
                /// SubcategoryId gets the same TradeMargin, all sent in the single save after the
                /// loop.
                /// </summary>
                public static void UpdateProductsTradeMargin(int SubcategoryId, double Margin, PelviriaEntities ctx = null)
                {
                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        foreach (var product in ctx.Products.Where(p => p.SubcategoryId == SubcategoryId))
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
                /// An id of 0 returns null at once, without any query. Otherwise the stored default
                /// is returned, which may itself be null, and an unknown subcategory also gives
                /// null.
                /// </summary>
                public static int? DefaultLoyaltyPoints(int SubcategoryId, PelviriaEntities ctx = null)
                {
                    ProductSubcategory productSubcategory;

                    try
                    {
                        if (ctx == null)
                            ctx = RenvaTraConnector.ContextWithTracking();

                        if (SubcategoryId == 0)
                            return null;

                        productSubcategory = ctx.ProductSubcategories.Where(sc => sc.SubCategoryId == SubcategoryId).FirstOrDefault();

                        return productSubcategory == null ? null : productSubcategory.DefaultLoyaltyPoints;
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
}
