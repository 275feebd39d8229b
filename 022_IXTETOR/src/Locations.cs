/*
 * Manages product storage locations: adding, deleting and renaming them, looking them up by id or
 * name, and listing them by Description. Each method uses a caller-supplied context or opens its
 * own tracking one, and rethrows failures through Exceptions.TranslatedException. Lookups by id
 * give null or false when nothing matches, while Id by name requires the name to exist.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Security.Cryptography;
using System.Data.SqlClient;
using System.Drawing.Imaging;
using System.Data.Entity;
using IXTETOR.db;

namespace IXTETOR
{
    public static partial class Products
    {
        public static class Locations
        {

            #region Add / Delete

            /// <summary>
            /// Sets only Description and returns the LocationId as read after SaveChanges.
            /// </summary>
            public static int Add(string Name, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var productLocation = new ProductLocation();
                    productLocation.Description = Name;

                    ctx.AddToProductLocations(productLocation);
                    ctx.SaveChanges();

                    return productLocation.LocationId;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Deletes the first location with the id; the lookup result is passed straight to
            /// DeleteObject.
            /// </summary>
            public static void Delete(int LocationId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var productLocation = ctx.ProductLocations.Where(l => l.LocationId == LocationId).FirstOrDefault<ProductLocation>();

                    ctx.DeleteObject(productLocation);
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
            /// Projects Description, so an unknown id yields null.
            /// </summary>
            public static string Name(int LocationId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductLocations.Where(l => l.LocationId == LocationId).Select(l => l.Description).FirstOrDefault();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// True when a location with this id exists.
            /// </summary>
            public static bool Exists(int LocationId, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductLocations.Where(l => l.LocationId == LocationId).Count() > 0;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// True when at least one location's Description equals Name exactly.
            /// </summary>
            public static bool Exists(string Name, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return ctx.ProductLocations.Where(l => l.Description == Name).Count() > 0;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }


            /// <summary>
            /// Unlike Conditions.Id, there is no fallback to 0: the projected row is dereferenced
            /// directly. A name that matches nothing therefore ends in an exception, which is
            /// rethrown in translated form.
            /// </summary>
            public static int Id(string Name, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    return (ctx.ProductLocations.Where(l => l.Description == Name).Select(l => new { l.LocationId })).FirstOrDefault().LocationId;
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            /// <summary>
            /// Returns all locations sorted alphabetically by Description.
            /// </summary>
            public static List<ProductLocation> List(PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();
                    
                    return (ctx.ProductLocations.OrderBy(l => l.Description)).ToList<ProductLocation>();
                }

                catch (Exception ex)
                {
                    throw Exceptions.TranslatedException(ex);
                }
            }

            #endregion

            #region Rename Location

            /// <summary>
            /// Loads, renames, marks modified and saves. The id must match a row, and no
            /// duplicate-name check is made.
            /// </summary>
            public static void Rename(int LocationId, string LocationName, PelviriaEntities ctx = null)
            {
                try
                {
                    if (ctx == null)
                        ctx = RenvaTraConnector.ContextWithTracking();

                    var productLocation = ctx.ProductLocations.Where(l => l.LocationId == LocationId).FirstOrDefault<ProductLocation>();
                    productLocation.Description = LocationName;
                    ctx.UpdateObject(productLocation);
                    ctx.SaveChanges();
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
