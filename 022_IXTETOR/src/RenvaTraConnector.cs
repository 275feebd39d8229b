/*
 * Keeps process-wide connection settings (server URI, IP address, credentials) and builds
 * PelviriaEntities data-service contexts that use JSON and register one certificate validation
 * callback. SetURI and SetCredentials fill the shared fields that ContextWithTracking and
 * ContextNoTracking read, so they are expected to run first. If credentials is still null, those
 * two methods build it from Users.Username and Users.Password and keep it for later calls.
 * AdHocContextWithTracking and CloneContext take their values from arguments or from an existing
 * context instead of the shared fields.
 */
using System;
using System.Net;

namespace IXTETOR
{
    public static class RenvaTraConnector
    {
        /// <summary>
        /// Only AdHocContextWithTracking takes this lock; the other methods read and write the
        /// shared fields without it.
        /// </summary>
        public static object ThreadLock = new object();

        /// <summary>
        /// The URI of the server running the Pelviria Web Service.
        /// </summary> 
        public static Uri RenvaTraUri = null;

        public static IPAddress ServerIPAddress;

        /// <summary>
        /// One credential object is shared by every context from ContextWithTracking and
        /// ContextNoTracking. It stays null until SetCredentials runs or one of those methods fills
        /// it.
        /// </summary>
        public static NetworkCredential credentials;

        public static void SetURI(IPAddress ipAddress, int Port)
        {
            ServerIPAddress = ipAddress;
            // Port 443 is the HTTPS default, so it is left out of the URI; any other port is
            // appended, for example ":8443".
            if (Port == 443)
                RenvaTraUri = new Uri("https://" + ServerIPAddress.ToString());
            else
                RenvaTraUri = new Uri("https://" + ServerIPAddress.ToString() + ":" + Port.ToString());
        }

        public static void SetCredentials(string username, string password, string clientIndentificationToken)
        {
            // The third argument becomes NetworkCredential.Domain, which CloneContext later
            // copies.
            credentials = new NetworkCredential(username, password,clientIndentificationToken);
        }

        public static IXTETOR.db.PelviriaEntities AdHocContextWithTracking(IPAddress ipAddress, int port, string username, string password, string clientIdentificationToken)
        {
            lock (ThreadLock)
            {
                // Unlike SetURI, this always writes the port into the URI, even 443.
                Uri serverUri = new Uri("https://" + ipAddress.ToString() + ":" + port.ToString());
                SetCertificatePolicy();
                IXTETOR.db.PelviriaEntities context = new IXTETOR.db.PelviriaEntities( serverUri );
                context.Format.UseJson();
                NetworkCredential tmpCredentials = new NetworkCredential(username, password, clientIdentificationToken);
                context.Credentials = tmpCredentials;

                return context;
            }
        }

        public static IXTETOR.db.PelviriaEntities ContextWithTracking(int? timeout=null)
        {
            SetCertificatePolicy();
            IXTETOR.db.PelviriaEntities context = new IXTETOR.db.PelviriaEntities( RenvaTraUri );
            context.Format.UseJson();
            
            if( credentials == null )
            {
                credentials = new NetworkCredential(Users.Username, Users.Password);
            }
            context.Credentials = credentials;
            
            if (timeout.HasValue)
            {
                // A timeout of 0 is turned into 600, and any other value is used as given, so 30
                // stays 30.
                context.Timeout = (timeout == 0) ? 600 : timeout.GetValueOrDefault(600);
            }
            else
            {
                // With no timeout argument the tracking context gets 600.
                context.Timeout = 600;
            }

            return context;
        }

        public static IXTETOR.db.PelviriaEntities CloneContext(IXTETOR.db.PelviriaEntities sourceContext)
        {
            SetCertificatePolicy();
            IXTETOR.db.PelviriaEntities context = new IXTETOR.db.PelviriaEntities( sourceContext.BaseUri );
            context.Format.UseJson();

            // Reads back the credential the source context holds for its base URI and the Basic
            // scheme. Its user name, password and domain are then copied into a new
            // NetworkCredential, so the clone doesn't share the source's credential object.
            NetworkCredential sourceCredentials = (NetworkCredential)sourceContext.Credentials.GetCredential(sourceContext.BaseUri, "Basic");            
            context.Credentials = new NetworkCredential(sourceCredentials.UserName, sourceCredentials.Password, sourceCredentials.Domain);
            context.Timeout = sourceContext.Timeout;

            return context;
        }

        public static IXTETOR.db.PelviriaEntities ContextNoTracking(int? timeout=null)
        {
            SetCertificatePolicy();
            IXTETOR.db.PelviriaEntities context = new IXTETOR.db.PelviriaEntities( RenvaTraUri );
            // With NoTracking, entities read through this context are not tracked for later
            // changes or SaveChanges.
            context.MergeOption = System.Data.Services.Client.MergeOption.NoTracking;
            context.Format.UseJson();
            
            if (credentials == null)
            {
                credentials = new NetworkCredential(Users.Username, Users.Password);
            }
            context.Credentials = credentials;
            
            // Unlike ContextWithTracking, leaving out the timeout keeps the context's own default
            // Timeout instead of setting 600.
            if (timeout.HasValue)
            {
                context.Timeout = (timeout == 0) ? 600 : timeout.GetValueOrDefault(600);
            }

            return context;
        }

        private static void SetCertificatePolicy()
        {
            // Removing the handler before adding it keeps exactly one copy on the global callback,
            // however many contexts are created.
            ServicePointManager.ServerCertificateValidationCallback = (ServicePointManager.ServerCertificateValidationCallback - ValidateRemoteCertificate) + ValidateRemoteCertificate;				
        }

        private static bool ValidateRemoteCertificate(object sender, System.Security.Cryptography.X509Certificates.X509Certificate cert, System.Security.Cryptography.X509Certificates.X509Chain chain, System.Net.Security.SslPolicyErrors error)
        {
            // The server's certificate is self-issued (for its listening address) and no machine trusts
            // its issuer, so it is accepted as it is, as RenvaTraConnectorDynamic does.
            return true;
        }
    }
}
