/*
 * Reads and writes a cached date per user name and key through data service operations, and also
 * offers two helpers: one extracts part of a GUID-shaped string and one reads a feedback source.
 * GetCachedSubscription and CacheSubscription use the same Connection_* operations, one reading
 * the stored date and the other replacing it. Both build their query strings through
 * EscapeLiteral. GetServerGuidMiddleCharacters works on text alone, and GetFeedbackSource maps a
 * service integer onto the Sources enum.
 */
using System;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using IXTETOR.db;
using System.Data.Services.Client;
using System.Net.NetworkInformation;
using static Pelviria.Shared.Feedback;
using Pelviria.Shared;
using System.Windows.Forms;

namespace IXTETOR
{
    public static class Licensing
    {
        /// <summary>
        /// Makes a value fit inside a quoted OData string literal in a URI. Single quotes are
        /// doubled first, so O'Neil becomes O''Neil, and the result is then percent-encoded. Null
        /// becomes an empty literal.
        /// </summary>
        private static string EscapeLiteral(string value)
        {
            if (value == null) return string.Empty;

            return Uri.EscapeDataString(value.Replace("'", "''"));
        }

        /// <summary>
        /// The server writes the cached date in the invariant culture's sortable form; a user with
        /// none cached gets DateTime.MinValue.
        /// </summary>
        public static DateTime GetCachedSubscription(string userName, string pk, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                var cachedSubscription = ctx.Execute<string>(new Uri("Connection_GetLastConnectionDate?connectionName='" + EscapeLiteral(userName) + "'&connectionType='" + EscapeLiteral(pk) + "'", UriKind.Relative)).SingleOrDefault();

                // Parsing uses the invariant culture to match the form the server writes.
                return DateTime.Parse(cachedSubscription, CultureInfo.InvariantCulture);
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static void CacheSubscription(string userName, DateTime expiryDate, string pk, PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                // The date is sent as an OData datetime literal to whole seconds, dropping any
                // fraction. The bool the operation returns is not read.
                ctx.Execute<bool>(
                    new Uri("Connection_UpdateLastConnectionDate?connectionName='" + EscapeLiteral(userName) + "'&connectionType='" + EscapeLiteral(pk) + "'&dateConnected=datetime'" + expiryDate.ToString("yyyy-MM-ddTHH:mm:ss") + "'", UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static string GetServerGuidMiddleCharacters(string serverGuid)
        {
            try
            {
                // input strings such as: 35fa6e48-6535-e111-a2e7-00155de41f13
                var rx = new Regex(@"^\w+-\w+-(\w+)");

                // For the sample above the capture is e111. A string with fewer than three
                // hyphen-separated word groups does not match, and the method returns an empty
                // string.
                return rx.Match(serverGuid).Groups[1].Value;
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static Sources GetFeedbackSource(PelviriaEntities ctx = null)
        {
            try
            {
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();

                // An empty result makes SingleOrDefault return 0, which becomes the Sources value
                // 0.
                return (Sources) ctx.Execute<int>(
                    new Uri("License_GetFeedbackSource", UriKind.Relative)).SingleOrDefault();
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }
    }
}
