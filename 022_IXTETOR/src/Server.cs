/*
 * Sends raw SQL text to the server through two service operations, one whose result is ignored and
 * one that returns a string, and defines server status codes. The SQL is encoded by
 * Helpers.Base64Encode before being placed in the quoted cmd argument. Failures are rethrown
 * translated.
 */
using IXTETOR.db;
using System;
using System.Web;
using System.Linq;
using System.Data.Services.Common;
using System.Data.Services.Client;
using System.Windows.Forms;

namespace IXTETOR
{
    public static class Server
    {
        public static void ExecuteSqlCommand(string cmd, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                string t = Helpers.Base64Encode(cmd);
                // Only the request matters here; whatever the operation returns is ignored.
                ctx.Execute<string>
                  (new Uri("Execute_Sql?cmd='"+t+"'", UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }


        public static string ExecuteSqlQuery(string cmd, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) { ctx = RenvaTraConnector.ContextWithTracking(); }

                string t = Helpers.Base64Encode(cmd);
                // Keeps only the first string of the response, or null when it is empty.
                string res = 
                (from i in
                  ctx.Execute<string>
                  (new Uri("Execute_SqlQuery?cmd='" + t + "'", UriKind.Relative))
                  select i).AsEnumerable().FirstOrDefault();
                return res;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public enum Statuses
        {
            Unknown = 0,
            Healthy = 1,
            DatabaseMoved = 2,
            LicenseInvalid = 3
        }


    }
}
