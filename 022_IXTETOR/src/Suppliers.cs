/*
 * Reads and writes supplier records through the PelviriaEntities data-service context. It covers
 * lookups by id or name, search, picker lists, add, update, delete and address formatting. Every
 * query and update method takes an optional context and opens a tracking one through
 * RenvaTraConnector when none is passed, so callers can share one context across calls. The list
 * methods keep only ids above zero. Errors are rethrown through Exceptions.TranslatedException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using IXTETOR.db;
using System.Threading.Tasks;

namespace IXTETOR
{
    public static class Suppliers
    {
        public class DropDownListData
        {
            public int SupplierId { get; set; }
            public string Name { get; set; }
        }


        /// <summary>
        /// Runs the query on a thread-pool thread using the captured context. An exception inside
        /// Task.Run surfaces at the await and is caught below.
        /// </summary>
        public static async Task<List<Suppliers.DropDownListData>> DropDownListDataAsync(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                return await Task.Run(() =>
                {
                    // Lists only ids above zero, ordered by name.
                    var p = from s in ctx.Suppliers where s.SupplierId > 0 orderby s.Name select new Suppliers.DropDownListData() { SupplierId = s.SupplierId, Name = s.Name };
                    return p.ToList();
                });
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Takes the first supplier with this id. If none exists it returns an empty string, not
        /// null.
        /// </summary>
        public static string Name(Int32 SupplierId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                Supplier p = ctx.Suppliers.Where(s => s.SupplierId == SupplierId).FirstOrDefault();

                if (p == null) { return String.Empty; }
                return p.Name;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        /// <summary>
        /// Passes the supplier's name through Helpers.SafeFilePath, so an unknown id gives that
        /// helper an empty string. Name is called without ctx and opens its own context.
        /// </summary>
        public static String SafeName(Int32 SupplierId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                return Helpers.SafeFilePath(Suppliers.Name(SupplierId));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        public static void Delete(Int32 SupplierId, PelviriaEntities ctx = null)
        {
            try
            {

                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                // SingleOrDefault throws if more than one supplier shares the id. The delete is
                // only queued in ctx until SaveChanges sends it.
                Supplier p = (from s in ctx.Suppliers where s.SupplierId == SupplierId select s).SingleOrDefault();

                ctx.DeleteObject(p);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static Supplier Supplier(Int32 SupplierId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                // Returns the entity tracked by ctx, or null when no supplier has this id.
                return (from s in ctx.Suppliers where s.SupplierId == SupplierId select s).SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        public static int SupplierId(string SupplierName, PelviriaEntities ctx = null)
        {
            try
            {

                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }
                // Takes the first exact name match and returns its id; with no match the result is
                // 0.
                Supplier p = (from x in ctx.Suppliers where x.Name == SupplierName select x).FirstOrDefault();
                if (p == null) { return 0; }
                return p.SupplierId;
            }
            catch (Exception ex)
            {
                // A data-not-found error from the service is also mapped to 0 instead of being
                // rethrown.
                if (Exceptions.IsIXTETORDataNotFoundException(ex)) { return 0; }
                throw Exceptions.TranslatedException(ex);
            }
        }



      
        public static Int32 Add(Supplier Supplier, PelviriaEntities ctx = null)
        {
            try
            {

                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                ctx.AddToSuppliers(Supplier);
                ctx.SaveChanges();
                // SupplierId is read only after SaveChanges, once the insert has reached the
                // service.
                return Supplier.SupplierId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static void Update(Supplier Supplier, PelviriaEntities ctx = null)
        {
            try
            {

                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                // UpdateObject throws if ctx does not track this entity, so pass the same context
                // that loaded it.
                ctx.UpdateObject(Supplier);
                ctx.SaveChanges();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        public static bool Exists(string SupplierName, PelviriaEntities ctx = null)
        {
            try
            {

                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                // True when at least one supplier has exactly this name.
                int i = ctx.Suppliers.Where(s => s.Name == SupplierName).Count();
                if (i > 0) { return true; }
                return false;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        public class SupplierIdAndName
        {
            public int SupplierId { get; set; }
            public string Name { get; set; }
        }

        /// <summary>
        /// Keeps a supplier when SearchString appears in its name, any address field, phone, fax,
        /// contact field, web address, account number or notes. It also keeps only ids above zero
        /// and orders by name. The filter runs as part of the service query.
        /// </summary>
        public static List<Supplier> List(String SearchString, PelviriaEntities ctx = null)
        {
            try
            {

                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                var p = from s in ctx.Suppliers where (s.Name.Contains(SearchString) || s.Address1.Contains(SearchString) || s.Address2.Contains(SearchString) || s.Address3.Contains(SearchString) || s.Town.Contains(SearchString) || s.County.Contains(SearchString) || s.Postcode.Contains(SearchString) || s.Country.Contains(SearchString) || s.TelNo.Contains(SearchString) || s.FaxNo.Contains(SearchString) || s.ContactName.Contains(SearchString) || s.ContactTel.Contains(SearchString) || s.ContactFax.Contains(SearchString) || s.ContactEmail.Contains(SearchString) || s.WebAddress.Contains(SearchString) || s.AccountNo.Contains(SearchString) || s.Notes.Contains(SearchString)) && s.SupplierId > 0 orderby s.Name select s;

                return p.ToList();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        
        public static List<SupplierIdAndName> ListIdWithName(PelviriaEntities ctx = null)
        {
            try
            {

                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                // Uses the same filter and order as DropDownListDataAsync, but runs synchronously.
                var p = (from s in ctx.Suppliers where s.SupplierId > 0 orderby s.Name select new SupplierIdAndName() {SupplierId = s.SupplierId, Name = s.Name}).ToList(); ;

                return p;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static Int32 Add(String SupplierName, PelviriaEntities ctx = null)
        {
            try
            {

                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                // Only Name is set on the new supplier; the id is read back after SaveChanges.
                Supplier s = new Supplier();

                s.Name = SupplierName;

                ctx.AddToSuppliers(s);
                ctx.SaveChanges();

                return s.SupplierId;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static String Email(Int32 SupplierId, PelviriaEntities ctx = null)
        {
            try
            {

                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                // Gives an empty string when the email is null or empty, or when no supplier has
                // the id. A not-found error from the service is handled the same way below.
                string Email = ctx.Suppliers.Where(s => s.SupplierId == SupplierId).Select(s => s.ContactEmail).SingleOrDefault();
                return String.IsNullOrEmpty(Email) ? string.Empty : Email;
            }
            catch (Exception ex)
            {
                if (Exceptions.IsIXTETORDataNotFoundException(ex)) { return String.Empty; }
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static int Count(PelviriaEntities ctx = null)
        {
            try
            {

                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                // Excludes only id -100, so zero and other negative ids are counted, unlike in the
                // list methods.
                int p = ctx.Suppliers.Where(s => s.SupplierId != -100).Count();
                return p;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static String FormattedAddress(Supplier Supplier)
        {
            try
            {
                if (Supplier == null) { return String.Empty; }

                // Writes non-empty parts in a fixed order, each followed by a line break. A
                // supplier with only Town and Postcode set gives two lines.
                System.Text.StringBuilder sbFormat = new System.Text.StringBuilder();
                if (!String.IsNullOrEmpty(Supplier.Address1)) 
                { sbFormat.AppendLine(Supplier.Address1); }
                if (!String.IsNullOrEmpty(Supplier.Address2)) 
                { sbFormat.AppendLine(Supplier.Address2); }
                if (!String.IsNullOrEmpty(Supplier.Address3)) 
                { sbFormat.AppendLine(Supplier.Address3); }
                if (!String.IsNullOrEmpty(Supplier.Town)) { 
                    sbFormat.AppendLine(Supplier.Town); }
                if (!String.IsNullOrEmpty(Supplier.County)) { sbFormat.AppendLine(Supplier.County); }
                if (!String.IsNullOrEmpty(Supplier.Postcode)) 
                { sbFormat.AppendLine(Supplier.Postcode); }
                if (!String.IsNullOrEmpty(Supplier.Country)) 
                { sbFormat.AppendLine(Supplier.Country); }

                return sbFormat.ToString();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static String FormattedNameAndAddress(Supplier Supplier)
        {
            if (Supplier == null) { return String.Empty; }
            
            System.Text.StringBuilder sbFormat = new System.Text.StringBuilder();
            if (!String.IsNullOrEmpty(Supplier.Name)) { sbFormat.AppendLine(Supplier.Name); }

            // FormattedAddress already ends with a line break and AppendLine adds another, so a
            // blank line follows a non-empty address.
            string fsa = FormattedAddress(Supplier);
            if (!String.IsNullOrEmpty(fsa)) { sbFormat.AppendLine(fsa); }

            return sbFormat.ToString();
        }

    }
}
