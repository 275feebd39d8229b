// Stand-in for the vendor website's sign-in service, which IXTETOR.Web.PelviriaWebsiteSecurityProxy asks over
// HTTP. The website accounts it would hold (user name and password hash, as IXTETOR.Users.MakeHash makes it) are
// kept in a file on this machine, so a user signs in with an account listed there. It holds no subscriptions:
// asking for a subscription's expiry or tag fails as the proxy does when the website does not answer.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using IXTETOR.Web;
using Newtonsoft.Json;

namespace Pelviria
{
    public class WebsiteSignIn : IPelviriaWebsiteSecurityProxy
    {
        public class Account
        {
            public string UserName { get; set; }
            public string PasswordHash { get; set; }
        }

        /// <summary>The accounts file; the PELVIRIA_WEBSITE_ACCOUNTS_FILE environment variable points it elsewhere.</summary>
        public static string AccountsFile =>
            System.Environment.GetEnvironmentVariable("PELVIRIA_WEBSITE_ACCOUNTS_FILE") ??
            Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData), "Pelviria", "WebsiteAccounts.json");

        public bool AuthenticateUserAgainstPelviriaWebsite(string username, string password)
        {
            var accounts = File.Exists(AccountsFile)
                ? JsonConvert.DeserializeObject<List<Account>>(File.ReadAllText(AccountsFile)) ?? new List<Account>()
                : new List<Account>();
            var hash = IXTETOR.Users.MakeHash(password ?? "");
            return accounts.Any(a => string.Equals(a.UserName, username, StringComparison.OrdinalIgnoreCase) && a.PasswordHash == hash);
        }

        public DateTime GetSubscriptionExpiryDate(string userName, string pk)
        {
            throw new Exception("Could not get subscription information from Pelviria subscription server!");
        }

        public string GetTag(string username)
        {
            throw new Exception("Could not get subscription tag information from Pelviria subscription server!");
        }
    }
}
