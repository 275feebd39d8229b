/*
 * Checks a logon against a connection and records the resolved user's details on the instance.
 * Authenticate builds a context from the connection, checks the credentials, resolves the user id,
 * then stamps and saves the last logon time. ConfigureStaticIxtetorConnection separately writes
 * address, port and credentials into the static RenvaTraConnector, so every caller shares
 * whichever user configured it last.
 */
using System;
using System.Linq;
using IXTETOR;
using Pelviria.Pro.WPF.Connections;

namespace Pelviria.Pro.WPF.Security
{
    public class User
    {

        #region [======= PROPERTIES =======]
        public int PelviriaUserId { get; set; }
        public string PelviriaUsername { get; set; }
        public string LogonUsername { get; set; }
        public string Password { get; set; }
        public string PelviriaHashedPassword { get; set; }
        #endregion

        public bool Authenticate(string username, string password, Connection connection)
        {
            var context = connection.GetContext(username, password);

            //See if username/password is correct
            if (!IXTETOR.Security.Authenticate(FormatUsername(username, connection), password, context)) { return false; }

            //Assign user properties
            LogonUsername = username;
            Password = password;

            //Get Id from username using (flexible) identification
            PelviriaUserId = Users.GetUserId(username, context);
            // Ids 0 and -1 both count as no user; LogonUsername and Password are already set when
            // this returns false.
            if (PelviriaUserId == 0 | PelviriaUserId == -1) { return false; }
            var user = Users.User(PelviriaUserId, context);
            PelviriaUserId = user.UserId;
            PelviriaUsername = user.UserName;
            PelviriaHashedPassword = Users.MakeHash(password);

            //Update last logon
            user.LastLogon = DateTime.Now;
            Users.Update(user, context);

            return true;
        }

        public bool ConfigureStaticIxtetorConnection(string username, string password, Connection connection)
        {
            var details = connection.GetServerApAddressAndPort();
            RenvaTraConnector.SetURI(details.IpAddress, details.Port);
            RenvaTraConnector.SetCredentials(username, password, GetClientIdentificationToken(connection));

            return true;
        }

        public bool IsSubscriptionLogin()
        {
            // True when the logon name is an email address that differs from the stored user name
            // it resolved to.
            return (Helpers.IsEmailAddress(LogonUsername) && (PelviriaUsername != LogonUsername));
        }

        private string FormatUsername(string username, Connection connection)
        {
            return connection.PingLocal() ? GetClientIdentificationToken(connection) + "\\" + username : username;
        }

        private string GetClientIdentificationToken(Connection connection)
        {
            return Licensing.GetServerGuidMiddleCharacters(connection.Guid);
        }
    }
}
