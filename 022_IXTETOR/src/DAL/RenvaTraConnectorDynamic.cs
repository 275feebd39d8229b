using IXTETOR.db;
using System;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;

namespace IXTETOR.DAL
{
    public class RenvaTraConnectorDynamic : IRenvaTraConnectorDynamic
    {
        public Uri RenvaTraUri { get; set; }

        public IPAddress ServerIpAddress;

        public static object ThreadLock = new object();
        private NetworkCredential _credentials;

        /// <summary>
        /// Scenario 1:
        /// Sets the target Pelviria server and port number via an IP address ...typical use is roaming users.
        /// </summary>
        /// <param name="ipAddress">IP address of the target Pelviria server.</param>
        /// <param name="port">CRITICAL: Must be '443' if the server is &lt;= 4.63 otherwise it must be the value found in appsettings.xml</param>
        public void SetUri(IPAddress ipAddress, int port)
        {
            ServerIpAddress = ipAddress;

            if (port == 443)
            {
                // CRITICAL: Easily confused but in IIS Manager (on the server) the Site's port number cannot be 
                //dictated/overridden by the client - omitting the port number means to assume 443. The IIS site
                //can however be bound to a different port number or protocol so when that happens the complete
                //Uri (below) must be used including the different port number (which must be drawn from the
                //appsettings.xml of the server.
                RenvaTraUri = new Uri($"https://{ServerIpAddress?.ToString()}");
            }
            else
            {
                RenvaTraUri = new Uri($"https://{ServerIpAddress?.ToString()}:{port}");
            }
        }

        public void SetCredentials(string username, string password, string clientIndentificationToken)
        {
            _credentials = new NetworkCredential(username, password, clientIndentificationToken);
        }

        public PelviriaEntities AdHocContextWithTracking(IPAddress ipAddress, int port, string username, string password, string clientIdentificationToken)
        {
            lock(ThreadLock)
            {
                // CRITICAL: Easily confused but in IIS Manager (on the server) the Site's port number cannot be 
                //dictated/overridden by the client - omitting the port number means to assume 443. The IIS site
                //can however be bound to a different port number or protocol so when that happens the complete
                //Uri (below) must be used including the different port number (which must be drawn from the
                //appsettings.xml of the server.
                Uri Uri = new Uri($"https://{ ipAddress?.ToString()}:{port}");

                SetCertificatePolicy();

                var ctx = new PelviriaEntities(Uri);

                ctx.Format.UseJson();

                var credentials = new NetworkCredential(username, password, clientIdentificationToken);

                ctx.Credentials = credentials;

                return ctx;
            }
        }

        public PelviriaEntities ContextWithTracking(int? timeout = null)
        {
            if (RenvaTraUri == null)
            {
                throw new NullReferenceException("RenvaTraUri cannot be null. Either set directly or via SetUri().");
            }

            SetCertificatePolicy();

            var ctx = new PelviriaEntities(RenvaTraUri);

            ctx.Format.UseJson();

            if (_credentials == null)
            {
                _credentials = new NetworkCredential(Users.Username, Users.Password);
            }

            ctx.Credentials = _credentials;

            ctx.Timeout = timeout == null || timeout == 0
                ? 600
                : timeout.Value;

            return ctx;
        }

        public PelviriaEntities ContextNoTracking(int? timeout = null)
        {
            if (RenvaTraUri == null)
            {
                throw new NullReferenceException("RenvaTraUri cannot be null. Either set directly or via SetUri().");
            }

            SetCertificatePolicy();

            var ctx = new PelviriaEntities(RenvaTraUri);

            ctx.MergeOption = System.Data.Services.Client.MergeOption.NoTracking;

            ctx.Format.UseJson();

            if (_credentials == null)
            {
                _credentials = new NetworkCredential(Users.Username, Users.Password);
            }

            ctx.Credentials = _credentials;

            ctx.Timeout = timeout == null || timeout == 0
                ? 600
                : timeout.Value;

            return ctx;
        }

        private static void SetCertificatePolicy()
        {
            //Don't check SSL certificates, or this error is often thrown:
            //"The underlying connection was closed: An unexpected error occurred.  
            // The underlying connection was closed: Could not establish trust 
            // relationship for the SSL/TLS secure channel."
            ServicePointManager.ServerCertificateValidationCallback -= ValidateRemoteCertificate;
            ServicePointManager.ServerCertificateValidationCallback += ValidateRemoteCertificate;
        }

        private static bool ValidateRemoteCertificate(object sender, X509Certificate cert, X509Chain chain, SslPolicyErrors error)
        {
            //Don't check certificates - always return true
            return true;
        }

    }
}
