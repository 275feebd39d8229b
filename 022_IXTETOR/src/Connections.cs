/*
 * Wraps service operations on a data-service context: discovering this server's connection record,
 * confirming a restore or copy, and updating the public router port. Each call builds a relative
 * URI with query-string parameters, runs it through ctx.Execute<string>, and rethrows any failure
 * via Exceptions.TranslatedException. Discovery gets back a serialised string, which
 * DeserialiseConnection turns into a SerialisableConnection through Helpers; SerialiseConnection
 * goes the other way.
 */
using System;
using System.Net.Http;
using System.Threading.Tasks;
using System.Data.Services.Client;
using System.Data.SqlClient;
using System.Linq;
using System.Linq.Expressions;
using IXTETOR.db;

namespace IXTETOR
{
	public static class Connections
	{
        public static string SerialiseConnection(SerialisableConnection Connection)
        {
            // Uses the runtime type of Connection rather than the declared type; a null Connection
            // throws NullReferenceException here, before Helpers is reached.
            return Helpers.Serialise(Connection, Connection.GetType());
        }

        public static SerialisableConnection DeserialiseConnection(string SerialisedConnection)
        {
            // If Helpers.Deserialise yields an object of another type, the cast throws
            // InvalidCastException.
            return (SerialisableConnection)Helpers.Deserialise(SerialisedConnection, typeof(SerialisableConnection));
        }

        public static async Task<SerialisableConnection> DiscoverServerConnectionData(PelviriaEntities ctx)
        {
            try
            {
                string SerialisedConnectionData = string.Empty;
                // Execute is synchronous, so it runs on the thread pool and the caller can await
                // it; the lambda writes the captured local, which is read only after the await
                // completes.
                await Task.Run(() =>
                {
                    // The context's own base URI host is sent as the quoted ServerIPAddress.
                    // SingleOrDefault gives null on an empty result and throws if more than one
                    // value comes back.
                    SerialisedConnectionData = ctx.Execute<string>(new Uri("Connection_Discover?ServerIPAddress='" + ctx.BaseUri.Host + "'", UriKind.Relative)).SingleOrDefault();
                });
                return DeserialiseConnection(SerialisedConnectionData);
            }
            catch (Exception ex)
            {
                // Failures from both the service call and deserialisation end up here and are
                // rethrown in translated form.
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static void ConfirmServerRestore(bool AuthorisedLocal, bool AuthorisedCloud, PelviriaEntities ctx)
        {
            try
            {
                // bool.ToString gives "True"/"False", so it is lowercased to "true"/"false" for
                // the query string.
                ctx.Execute<string>(new Uri("Connection_ConfirmRestore?AuthoriseLocal=" + AuthorisedLocal.ToString().ToLower() + "&AuthoriseCloud=" + AuthorisedCloud.ToString().ToLower(), UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static void ConfirmServerCopy(string CompanyName, string Description, bool AuthorisedLocal, bool AuthorisedCloud, PelviriaEntities ctx)
        {
            try
            {
                // Single quotes are doubled before percent-encoding so they stay inside the quoted
                // literal, e.g. O'Neil becomes O''Neil; a null name or description is sent as an
                // empty string.
                ctx.Execute<string>(new Uri("Connection_ConfirmCopy?CompanyName='" + Uri.EscapeDataString((CompanyName ?? string.Empty).Replace("'", "''")) + "'&Description='" + Uri.EscapeDataString((Description ?? string.Empty).Replace("'", "''")) + "'&AuthoriseLocal=" + AuthorisedLocal.ToString().ToLower() + "&AuthoriseCloud=" + AuthorisedCloud.ToString().ToLower(), UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        public static void UpdatePublicRouterPort(int PublicPort, PelviriaEntities ctx = null)
        {
            try
            {
                // Without a supplied context, a new tracking context from RenvaTraConnector is
                // used.
                if (ctx == null) ctx = RenvaTraConnector.ContextWithTracking();
                ctx.Execute<string>(new Uri("Connection_UpdatePublicRouterPort?PublicPort=" + PublicPort.ToString(), UriKind.Relative));
            }
            catch (Exception ex)
            {
                throw Exceptions.TranslatedException(ex);
            }
        }

        #region Serialisable Connection

        public class SerialisableConnection
        {
            public string GUID { get; set; }
            public string CompanyName { get; set; }
            public string CompanyDescription { get; set; }
            public string LocalIP { get; set; }
            public int LocalPort { get; set; }
            public string PublicIP { get; set; }
            public int PublicPort { get; set; }
            public DateTime DateFirstRun { get; set; }
            public bool DefaultConnection { get; set; }
            public bool Hidden { get; set; }
            public bool AuthorisedLocal { get; set; }
            public bool AuthorisedCloud { get; set; }
            public Server.Statuses Status { get; set; }
            public string OriginalRootPath { get; set; }
            public string CurrentRootPath { get; set; }
            public string OriginalServerName { get; set; }
            public string CurrentServerName { get; set; }
        }

        #endregion

    }
}
