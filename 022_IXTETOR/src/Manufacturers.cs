/*
 * Reads and edits manufacturer rows through the data service context. Each method gets a context
 * from RenvaTraConnector when none is passed, and rethrows whatever Exceptions.TranslatedException
 * returns for any exception. The listing methods hide rows whose id is zero or below and sort by
 * name, while Count leaves out only id -100. Lookups work in both directions: Id finds an id from
 * a name, Name finds a name from an id, and NameBySku goes from a product through its
 * ManufacturerId to Name. Add, Update and Delete each change one row and save at once.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;
using System.Threading.Tasks;

namespace IXTETOR
{
    public static class Manufacturers
    {
        /// <summary>
        /// Slim id-and-name pair for filling a drop-down without loading whole entities.
        /// </summary>
        public class DropDownListData
        {
            public int ManufacturerId { get; set; }
            public string Name { get; set; }
        }

        /// <summary>
        /// Runs the query on a thread-pool thread so the caller is not blocked. The await sits
        /// inside the try, so query failures still reach the translating catch.
        /// </summary>
        public static async Task<List<DropDownListData>> DropDownListDataAsync(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                return await System.Threading.Tasks.Task.Run(() =>
                    (from m in ctx.Manufacturers
                     where m.ManufacturerId > 0
                     orderby m.Name
                     select new DropDownListData()
                     {
                         ManufacturerId = m.ManufacturerId,
                         Name = m.Name
                     }).ToList());
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Uses the same filter and order as the drop-down data, but returns full entities from the
        /// context.
        /// </summary>
        public static List<Manufacturer> List(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                return (from m in ctx.Manufacturers
                        orderby m.Name
                        where m.ManufacturerId > 0
                        select m).ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Looks the row up by id, deletes it and saves at once.
        /// </summary>
        public static void Delete(int ManufacturerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var Manufacturer = (from m in ctx.Manufacturers
                                    where m.ManufacturerId == ManufacturerId
                                    select m).SingleOrDefault();
                
                ctx.DeleteObject(Manufacturer);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Returns the new id, read after SaveChanges so that the key written back by the save is
        /// what the caller gets. The name is not checked against existing rows here.
        /// </summary>
        public static int Add(string Name, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var Manufacturer = new Manufacturer();
                Manufacturer.Name = Name;

                ctx.AddToManufacturers(Manufacturer);
                ctx.SaveChanges();

                return Manufacturer.ManufacturerId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static void Update(int ManufacturerId, string ManufacturerName, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var Manufacturer = (from m in ctx.Manufacturers
                                    where m.ManufacturerId == ManufacturerId
                                    select m).SingleOrDefault();
                Manufacturer.Name = ManufacturerName;

                // The data service client does not pick up property changes by itself, so
                // UpdateObject marks the entity as modified. Without it, SaveChanges would have no
                // change to send for this row.
                ctx.UpdateObject(Manufacturer);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Matches the name exactly. With duplicate names the first row the service returns is
        /// used, and a missing name gives 0.
        /// </summary>
        public static int Id(string ManufacturerName, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var Manufacturer = (from m in ctx.Manufacturers
                                    where m.Name == ManufacturerName
                                    select m).FirstOrDefault();
                if (Manufacturer == null) return 0;

                return Manufacturer.ManufacturerId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static string Name(int ManufacturerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                // Projects only Name, so the full entity is not built.
                var Manufacturer = (from m in ctx.Manufacturers
                                    where m.ManufacturerId == ManufacturerId
                                    select new
                                    {
                                        Name = m.Name
                                    }).FirstOrDefault();

                // A missing id gives an empty string instead of null.
                return Manufacturer == null ? "" : Manufacturer.Name;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        /// <summary>
        /// Resolves the product first. An unknown sku, or a product with no manufacturer, gives an
        /// empty string.
        /// </summary>
        public static string NameBySku(int Sku, PelviriaEntities ctx = null)
        {
            try
            {   
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var product = Products.Product(Sku, ctx);
                if (product == null) return string.Empty;
                if(product.ManufacturerId == null) return string.Empty;
                return Name(product.ManufacturerId ?? -1);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static int Count(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                // Only id -100 is left out, so rows with id 0 or other negative ids are counted
                // even though List and the drop-down hide them. For example, ids -100, 0 and 5
                // count as 2, but List returns only 1.
                return (ctx.Manufacturers.Where(m => m.ManufacturerId != -100)).Count();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
