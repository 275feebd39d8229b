/*
 * Logs a user in to a Pelviria server for one Connection and keeps the resulting identity on the
 * Authentication instance. Authenticate first probes the local network. It then resolves the
 * server address through GetServerUri, which uses cloud discovery and a registry cache for remote
 * servers, and points the shared RenvaTraConnector at that address unless the instance is ad hoc.
 * Credentials are then checked either through the Pelviria website or directly against the server.
 * Fields set along the way (local flag, website flag and credentials, Pelviria id, name and hash)
 * are read by later steps of the same call.
 */
using System;
using System.Net;
using System.Windows.Forms;
using System.Net.Http;
using System.Net.Http.Headers;

namespace Pelviria.Pro.WPF.Security
{
    /// <summary>
    /// Address and port pair that Authenticate passes to the connector; Port is 0 when the
    /// Connection has no stored port.
    /// </summary>
    class ServerUriDetails
    {
        public IPAddress IpAddress { get; set; }
        public int Port { get; set; }
    }

    public class Authentication
    {
        #region Properties

        public Connection Connection { get; set; }

        /// <summary>
        /// When true, Authenticate skips SetURI and the later Pelviria SetCredentials calls on
        /// RenvaTraConnector and checks credentials through an ad hoc tracking context built for
        /// this server instead.
        /// </summary>
        public bool IsAdHocContext { get; set; }

        private ServerUriDetails ServerUriDetails { get; set; }

        public int PelviriaUserId { get; set; }
        public string PelviriaUsername { get; set; }
        public string PelviriaHashedPassword { get; set; }

        public string WebsiteUsername { get; set; }
        public string WebsitePassword { get; set; }

        public bool IsAuthenticatedAgainstRenvaTra { get; set; }
        public bool IsAuthenticatedAgainstPelviriaWebsite { get; set; }

        public bool IsLocalConnection { get; set; }

        #endregion

        #region Constructors

        public Authentication(Connection connection, bool isAdHocContext = false)
        {
            Connection = connection;
            IsAdHocContext = isAdHocContext;
        }

        #endregion

        #region Methods

        public bool Authenticate(string username, string password)
        {
            // Must run before GetServerUri, which reads this flag to pick the local or the public
            // address; it also decides whether the website check below is mandatory.
            IsLocalConnection = Connection.PingLocal();

            // First of all, get the Server URI Details:
            this.ServerUriDetails = GetServerUri(username);

            // Null only when a remote server has no cached public IP and cloud discovery finds
            // none.
            if (this.ServerUriDetails == null) return false;

            // Second of all set the current context connection string params:
            if (IsAdHocContext == false) IXTETOR.RenvaTraConnector.SetURI(ServerUriDetails.IpAddress, ServerUriDetails.Port);

            // WAN COMM: Make a webservice call to the server and return a bool of whether the credentials match:
            if(!this.IsLocalConnection) if(!AuthenticateUserAgainstPelviriaWebsite(username, password)) return false;

            // On a local connection the website check runs only for email-style usernames and its
            // result is not required, but a success still sets the website flags used below.
            if(this.IsLocalConnection && IXTETOR.Helpers.IsEmailAddress(username)) AuthenticateUserAgainstPelviriaWebsite(username, password);
            
            string serverGUIDMiddleChars = IXTETOR.Licensing.GetServerGuidMiddleCharacters(this.Connection.GUID);

            // Fallback for email usernames the website did not accept: the server itself is asked,
            // and a user id above 0 is treated as a website login so the branch below runs with
            // these credentials.
            if (IXTETOR.Helpers.IsEmailAddress(username) && this.IsAuthenticatedAgainstPelviriaWebsite == false)
            {
                IXTETOR.RenvaTraConnector.SetCredentials(username, password, serverGUIDMiddleChars);
                if(IXTETOR.Users.Authenticate(username, IXTETOR.Users.MakeHash(password)) > 0)
                {
                    this.IsAuthenticatedAgainstPelviriaWebsite = true;

                    this.WebsiteUsername = username;
                    this.WebsitePassword = password;
                }
            }
            
            if (this.IsAuthenticatedAgainstPelviriaWebsite)
            {
                IXTETOR.RenvaTraConnector.SetCredentials(this.WebsiteUsername, this.WebsitePassword, serverGUIDMiddleChars);
                // The Pelviria login is derived from the website account, so the server is then
                // checked with the returned username and hash rather than the typed email and
                // password.
                IXTETOR.Security.UserCredentials validatedUserCredentials = IXTETOR.Security.GetPelviriaUserCredentials(this.WebsiteUsername, Configuration.RenvaTraPK);
                this.PelviriaUsername = validatedUserCredentials.Username;
                this.PelviriaHashedPassword = validatedUserCredentials.HashedPassword;

                if (this.IsAdHocContext == false) IXTETOR.RenvaTraConnector.SetCredentials(this.PelviriaUsername, this.PelviriaHashedPassword, serverGUIDMiddleChars);

                IXTETOR.db.PelviriaEntities Context = null;

                // Outside ad hoc mode Context stays null when passed to Users.Authenticate.
                if (this.IsAdHocContext) Context = IXTETOR.RenvaTraConnector.AdHocContextWithTracking(ServerUriDetails.IpAddress, ServerUriDetails.Port, this.PelviriaUsername, this.PelviriaHashedPassword, serverGUIDMiddleChars);
                
                CacheSubscriptionDetails();

                this.PelviriaUserId = IXTETOR.Users.Authenticate(this.PelviriaUsername, this.PelviriaHashedPassword, Context);

                // Both 0 and -1 count as failure; any other id is kept and marks the user
                // authenticated.
                if (this.PelviriaUserId == 0 | this.PelviriaUserId == -1)
                {
                    // Something went wrong with credentials error occured.
                    return false;
                }
                else
                {
                    this.IsAuthenticatedAgainstRenvaTra = true;
                }
            }
            else
            {
                if (this.IsAdHocContext == false) IXTETOR.RenvaTraConnector.SetCredentials(username, password, serverGUIDMiddleChars);

                // Plain username path: the password is hashed locally and the typed username
                // becomes PelviriaUsername only after the server returns a valid id.
                this.PelviriaHashedPassword = IXTETOR.Users.MakeHash(password);

                IXTETOR.db.PelviriaEntities Context = null;

                if (this.IsAdHocContext) Context = IXTETOR.RenvaTraConnector.AdHocContextWithTracking(ServerUriDetails.IpAddress, ServerUriDetails.Port, username, this.PelviriaHashedPassword, serverGUIDMiddleChars);

                this.PelviriaUserId = IXTETOR.Users.Authenticate(username, this.PelviriaHashedPassword, Context);

                if (this.PelviriaUserId == 0 | this.PelviriaUserId == -1)
                {
                    // Something went wrong with credentials error occured.
                    return false;
                }

                this.PelviriaUsername = username;

                this.IsAuthenticatedAgainstRenvaTra = true;
            }
            
            return true;
        }

        /// <summary>
        /// Looks up the subscription expiry for WebsiteUsername and caches it; every exception is
        /// caught and discarded, so a failed lookup never makes Authenticate fail.
        /// </summary>
        private void CacheSubscriptionDetails()
        {
            try
            {
                DateTime dt = Pelviria.Pro.WPF.Licensing.PelviriaLicensing.GetPelviriaSubscriptionExpiryDate(WebsiteUsername, IXTETOR.Config.PelviriaWebsitePK);
                IXTETOR.Licensing.CacheSubscription(WebsiteUsername, dt, Configuration.RenvaTraPK);
            }
            catch (Exception)
            {

            }
        }

        /// <summary>
        /// Remote connections use the public address, discovered once through the cloud service
        /// from the username and connection GUID and saved to the registry so later logins reuse
        /// it; local connections use LocalIP and LocalPort.
        /// </summary>
        private ServerUriDetails GetServerUri(string username)
        {
            if (!IsLocalConnection)
            {
                if (this.Connection.PublicIP == null)
                {
                    CloudDiscoveryService.Server ServerDetails = CloudDiscoveryServerProxy.CloudDiscoveryServerProxy.GetServer(username, this.Connection.GUID);

                    if (ServerDetails == null) return null;
                
                    this.Connection.PublicIP = System.Net.IPAddress.Parse(ServerDetails.PublicIPAddress);
                    this.Connection.PublicPort = ServerDetails.Port;

                    this.Connection.SaveToRegistry();
                }

                return new ServerUriDetails() { IpAddress = this.Connection.PublicIP, Port = this.Connection.PublicPort ?? 0 };
            }
            else
            {
                return new ServerUriDetails() { IpAddress = this.Connection.LocalIP, Port = this.Connection.LocalPort ?? 0 };
            }
        }

        /// <summary>
        /// Authenticates the user against the Pelviria website which returns a bool whether the details given are valid.
        /// </summary>
        /// <param name="username">The username (Email for default account).</param>
        /// <param name="password">The plain text password.</param>
        /// <returns>True on success, false on wrong username or password</returns>
        public bool AuthenticateUserAgainstPelviriaWebsite(string username, string password)
        {
            // Returns true only when the service answers with a success status and a JSON true; a
            // false body, a non-success status or any exception gives false. On true it sets the
            // website flag and stores the credentials Authenticate reuses.
            using (HttpClient client = new HttpClient())
            {
                try
                {
                    client.BaseAddress = new Uri(IXTETOR.Config.PelviriaWebsiteBaseUrl);
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));

                    // Username and password are URL-escaped with null sent as empty, and the call
                    // blocks on .Result until the response arrives.
                    HttpResponseMessage response = client.GetAsync(IXTETOR.Config.PelviriaWebsiteSecurityServiceBaseUri + "/AuthenticateUser/?userName=" + Uri.EscapeDataString(username ?? string.Empty) + "&password=" + Uri.EscapeDataString(password ?? string.Empty) + "&pk=" + IXTETOR.Config.PelviriaWebsitePK).Result;

                    if (response.IsSuccessStatusCode)
                    {
                        bool result = response.Content.ReadAsAsync<bool>().Result;

                        if (result == false) return false;

                        this.IsAuthenticatedAgainstPelviriaWebsite = true;

                        this.WebsiteUsername = username;
                        this.WebsitePassword = password;

                        return result;
                    }
                }
                catch (Exception)
                {
                    return false;
                }

                //If we made it this far without returning true, something wasn't right.
                return false;

            }
        }

        #endregion
    }
}
