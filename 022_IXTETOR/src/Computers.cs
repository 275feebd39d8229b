/*
 * Reads and maintains computer records through the data context, and handles license key
 * registration against them. Every method accepts an optional context and opens a tracking one
 * when none is given. Failures are rethrown through Exceptions.TranslatedException. Update and
 * Delete act on an entity object, so they need the context that loaded it. Delete removes
 * dependent printer and payment routing rows in the same save as the computer. RegisterLicenseKey
 * reuses the name lookup and returns either an empty string or the name of a conflicting computer.
 */
using System;
using System.Collections.Generic;
using System.Linq.Expressions;
using System.Linq;
using System.Data;
using IXTETOR.db;
using System.Data.SqlClient;
using Newtonsoft.Json;


namespace IXTETOR
{
    public static class Computers
    {
        #region Operations

        public static Computer Computer(string ComputerName, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // Returns the first match or null. Names are not checked for uniqueness here.
                return ctx.Computers.Where(c => c.ComputerName == ComputerName).FirstOrDefault();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        public static Computer Computer(int ComputerId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                return ctx.Computers.Where(c => c.ComputerId == ComputerId).FirstOrDefault();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        public static List<Computer> List(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // Loads the whole table. The Select is an identity projection.
                return ctx.Computers.Select(c => c).ToList();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }
        public static void Update(Computer Computer, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // The entity must already be tracked by ctx, so pass the context it was loaded
                // with rather than relying on a fresh default one.
                ctx.UpdateObject(Computer);
                ctx.SaveChanges();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }

        }

        public static int Add(Computer Computer, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                ctx.AddToComputers(Computer);
                ctx.SaveChanges();
                // ComputerId holds the generated key only after SaveChanges has stored the row.
                return Computer.ComputerId;
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        public static void Delete(Computer computer, PelviriaEntities ctx = null)
        {
            try
            {
                // Dependent rows are marked for deletion before the computer, so no remaining row
                // still refers to it. All deletions are sent in the single SaveChanges below.
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // Remove all child dependencies from report computer printers
                foreach (var rpc in ctx.ReportsComputersPrinters.Where(rpc => rpc.ComputerId == computer.ComputerId).ToList())
                    ctx.DeleteObject(rpc);

                // These routings are matched through the Computer navigation property, not through
                // a key column as the printer rows above are.
                foreach (var tpar in ctx.TillPaymentAccountRoutings.Where(tpar => tpar.Computer.ComputerId == computer.ComputerId).ToList())
                    ctx.DeleteObject(tpar);

                ctx.DeleteObject(computer);
                ctx.SaveChanges();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }


        public static string RegisterLicenseKey(string ComputerName, string EncryptedLicenseKey, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // Example: registering "TILL1" with key K. If TILL1 already holds K, the result is
                // empty and nothing is written. If "TILL2" holds K, the result is "TILL2" and
                // nothing changes. Otherwise TILL1 is created or has its key replaced, and the
                // result is empty.
                var existingComputer = Computer(ComputerName, ctx);
                // our computer name and license key matches the existing record, return empty in acknowledgement
                if (existingComputer != null && existingComputer.LicenseKey == EncryptedLicenseKey) return string.Empty;
                // is there another computer with the same license (e.g. they have swapped, or changed names) - return the name
                var computerNameConflict = ctx.Computers.Where(c => c.ComputerName != ComputerName && c.LicenseKey == EncryptedLicenseKey).FirstOrDefault();
                // The check excludes this computer's own name, so only another computer holding
                // the same key blocks registration.
                if (computerNameConflict != null) return computerNameConflict.ComputerName;
                // all good, register the computer
                if (existingComputer == null)
                {
                    // A computer that registers for the first time is created active and not
                    // marked as a till.
                    existingComputer = new Computer();
                    existingComputer.ComputerName = ComputerName;
                    existingComputer.Description = "Auto-created for " + ComputerName;
                    existingComputer.LicenseKey = EncryptedLicenseKey;
                    existingComputer.Active = true;
                    existingComputer.IsTill = false;
                    ctx.AddToComputers(existingComputer);
                    ctx.SaveChanges();
                }
                else
                {
                    existingComputer.LicenseKey = EncryptedLicenseKey;
                    ctx.UpdateObject(existingComputer);
                    ctx.SaveChanges();
                }
                return string.Empty;
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        public static void UnRegisterLicenseKey(string ComputerName, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                var existingComputer = Computer(ComputerName, ctx);
                // An unknown name is ignored without error. A known one has its key cleared to an
                // empty string rather than null.
                if (existingComputer != null)
                {
                    existingComputer.LicenseKey = String.Empty;
                    ctx.UpdateObject(existingComputer);
                    ctx.SaveChanges();
                }
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        public static int Id(string ComputerName, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // Only the id is fetched. 0 is returned when no computer has the name.
                var o = ctx.Computers.Where(c => c.ComputerName == ComputerName).Select(c => new { c.ComputerId }).FirstOrDefault();
                return o == null ? 0 : o.ComputerId;
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        public static bool Exists(string ComputerName, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // Unlike the name lookup and Id, this counts only active computers, so an inactive
                // computer gives false here even though Computer(name) returns it.
                return ctx.Computers.Where(c => c.ComputerName == ComputerName && c.Active == true).Count() > 0;
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }

        public static List<Computer> ByTillDestinationAccountId(int TillDestinationAccountId, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                return ctx.Computers.Where(c => c.TillDestinationAccountId == TillDestinationAccountId).ToList();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }
        #endregion
    }
}
