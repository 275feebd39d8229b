/*
 * Reads, checks and writes the postcode lookup PIN stored on Computer rows. Each method uses the
 * caller's context, or makes a tracking one when none is passed. Any exception is rethrown through
 * Exceptions.TranslatedException.
 */
using System;
using System.Linq;
using IXTETOR.db;

namespace IXTETOR
{
    public static class Postcodes
    {
        ///<summary>If the given PIN is not already present in the database, returns true.</summary>
        public static bool PinIsUnique(string PIN, string IgnoreComputerName, PelviriaEntities ctx = null)
        {
            try
            {
                // Create a context if needed
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                // Unique means no row other than IgnoreComputerName's holds PIN, so a computer
                // that saves its own PIN again still passes: if only that computer holds "1234",
                // the count is 0 and the result is true.
                return (from c in ctx.Computers where
                           c.PostcodeLookupPIN == PIN &&
                           c.ComputerName != IgnoreComputerName
                        select c).Count() == 0;
                        
            }
            catch (Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }

        }

        public static void UpdatePIN(string ComputerName, string PIN, PelviriaEntities ctx = null)
        {
            try
            {
                // Create a context if needed
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                Computer c = Computers.Computer(ComputerName,ctx);
                c.PostcodeLookupPIN = PIN;
                // UpdateObject marks c as modified before SaveChanges writes the new PIN to the
                // store.
                ctx.UpdateObject(c);
                ctx.SaveChanges();
            }
            catch(Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

        public static string PIN(string ComputerName, PelviriaEntities ctx = null)
        {
            try
            {
                // Create a context if needed
                ctx = ctx ?? RenvaTraConnector.ContextWithTracking();

                // Only the PIN column is projected. An unknown computer name gives null, which is
                // returned as an empty string.
                var comp = (from c in ctx.Computers where
                        c.ComputerName == ComputerName
                    select new {c.PostcodeLookupPIN}).FirstOrDefault();

                if(comp == null)
                {
                    return String.Empty;
                }
                return comp.PostcodeLookupPIN;
            }
            catch(Exception exc)
            {
                throw Exceptions.TranslatedException(exc);
            }
        }

    }
}
