/*
 * Contract for setting the server address, port and credentials and for opening PelviriaEntities
 * contexts with or without change tracking; the timeout is optional, and the ad hoc variant takes
 * all connection details in one call.
 */
using System.Net;
using System.Net.Http;
using System.Net.Http.Headers;

using IXTETOR.db;


namespace IXTETOR.DAL
{
    public interface IRenvaTraConnectorDynamic
    {
        void SetUri(IPAddress ipAddress, int port);
        void SetCredentials(string username, string password, string clientIndentificationToken);

        PelviriaEntities AdHocContextWithTracking(IPAddress ipAddress, int port, string username, string password, string clientIdentificationToken);
        PelviriaEntities ContextWithTracking(int? timeout = default(int?));
        PelviriaEntities ContextNoTracking(int? timeout = default(int?));
    }
}
