/*
 * Runs three named backup service operations through the data context, each returning a single
 * string, or null when the operation yields nothing. Each method takes an optional context and
 * opens a tracking one when none is given. Any failure is rethrown through
 * Exceptions.TranslatedException.
 */
using System;
using System.Linq;
using IXTETOR.db;

namespace IXTETOR
{

    public static class Backup
    {
        #region Operations

        public static string Now(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                // The raised timeout stays on the context, so a caller-supplied context keeps it
                // for any later calls.
                ctx.Timeout = 600;
                return ctx.Execute<string>(new Uri("Backup_Now", UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }
        public static string Path(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                return ctx.Execute<string>(new Uri("Backup_Path", UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }
        public static string ServerName(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                return ctx.Execute<string>(new Uri("Backup_ServerName", UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception ex) { throw Exceptions.TranslatedException(ex); }
        }
        #endregion
    }
}
