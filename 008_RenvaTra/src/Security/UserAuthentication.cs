/*
 * Checks WCF user name and password credentials and throws a fault when a login is rejected.
 * ValidateUser removes any domain prefix and lower-cases the name, then chooses a path. Names
 * recognised as this server's own clients, when email-shaped, are checked against cloud
 * credentials in the local database. Other email-shaped names are checked against the subscription
 * cache, then the remote website. Everything else is checked against the local Users table. A
 * successful remote check is written back, either to the cache or to the user's stored cloud
 * password hash, so later logins can skip the web calls.
 */
using System;
using System.IdentityModel.Selectors;
using System.Linq;
using System.ServiceModel;
using System.Text.RegularExpressions;
using static IXTETOR.Users;
using db = global::RenvaTra;
using System.Net.Http;
using System.Net.Http.Headers;

namespace RenvaTra.Security
{
    class UserAuthentication : UserNamePasswordValidator
    {
        /// <summary>
        /// WCF calls this for each authentication. A false result never returns; InvalidUser turns
        /// it into a FaultException.
        /// </summary>
        public override void Validate(string userName, string password)
        {
            if (!ValidateUser(userName, password))
                InvalidUser();
        }

        private String GetDomainUser(String username)
        {
          // The first .* is greedy, so only the text after the last backslash is kept:
          // 'DOMAIN\Alice' becomes 'alice'. A name with no backslash is only lower-cased.
          return Regex.Replace(username, @".*\\(.*)", "$1", RegexOptions.None).ToLower();
        }
  
        private bool ValidateUser(String userName, String password)
        {
          String domainUser = GetDomainUser(userName);

          String hashedPassword = MakeHash(password);

          // IsPelviriaClient is given the raw name, not the stripped one, because it matches the
          // leading characters of the name as typed.
          if (this.IsPelviriaClient(userName) && IXTETOR.Helpers.IsEmailAddress(domainUser))
          {
             // A failed cloud check does not reject the login here. Control falls through to the
             // local table below.
             if (ValidateSubscriptionUser(domainUser, password)) return true;
          }
          if (!this.IsPelviriaClient(userName)) // IE I am on another pc not part of the Pelviria Domain
          {
            // For other machines, an email-shaped name gets its final answer from the licence
            // check and never reaches the local table.
            if (IXTETOR.Helpers.IsEmailAddress(domainUser))
              return IsWebsiteConnectivityLicenseValid(domainUser, password);
          }
   
            db.User user;
            using (db.PelviriaEntities ctx = new db.PelviriaEntities())
            {
              // The context is disposed after this query, so only scalar fields of the returned
              // user are read afterwards.
              user = ctx.Users.Where(u => u.UserName == domainUser &&
                                            (u.Password == password || u.Password == hashedPassword)).FirstOrDefault();
              if (user == null) return false;

            }
            // Inactive accounts are rejected, except the account named 'system' (any case), which
            // is accepted even when inactive.
            if (user.Active == false && user.UserName.ToLower() != "system")
            {
              return false;
            }
            return true;
        }

        /// <summary>
        /// Accepts from the cache when it holds the same password hash and an expiry more than two
        /// days away. Otherwise the user is re-authenticated with the website and the expiry is
        /// fetched. Example: a cached expiry three days out passes at once; one day out forces the
        /// remote path, which then fails if the fetched date is also that close.
        /// </summary>
        private bool IsWebsiteConnectivityLicenseValid(String username, String password)
        {
          if (Program.SubscriptionCache.UsernameExists(username))
          {
            if (MakeHash(password) == Program.SubscriptionCache.GetHashedPassword(username))
            {
              if (Program.SubscriptionCache.GetExpiryDate(username) > DateTime.Now.AddDays(2))
                return true;
            }
          }
          if (!AuthenticateUserAgainstPelviriaWebsite(username, password)) return false;

          DateTime expiryDate = GetPelviriaSubscriptionExpiryDate(username, IXTETOR.Config.PelviriaWebsitePK);

          // MinValue stands for no expiry found. The same two-day margin as the cache check
          // applies.
          if (expiryDate == DateTime.MinValue || expiryDate < DateTime.Now.AddDays(2)) return false;

          Program.SubscriptionCache.AddSubscription(username, expiryDate, MakeHash(password));
          return true;
        }

        /// <summary>
        /// Sends a blocking GET with the user name escaped, then parses the body as a date. A
        /// non-success status throws instead of returning MinValue. Nothing on the licence path
        /// catches that, so it leaves Validate as an exception.
        /// </summary>
        public DateTime GetPelviriaSubscriptionExpiryDate(String userName, String pk)
        {
          using (HttpClient client = new HttpClient())
          {
            client.BaseAddress = new Uri(IXTETOR.Config.PelviriaWebsiteBaseUrl);
            client.DefaultRequestHeaders.Accept.Clear();
            client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));

            HttpResponseMessage response = client.GetAsync(IXTETOR.Config.PelviriaWebsiteSubscriptionServiceBaseUri + "/Get/?userName=" + Uri.EscapeDataString(userName ?? "") + "&pk=" + pk).Result;
            if (response.IsSuccessStatusCode)
            {
              string expiryDate = response.Content.ReadAsStringAsync().Result;
              // Quotes and escape backslashes are stripped so that a JSON-encoded date string can
              // be parsed.
              expiryDate = expiryDate.Replace("\"", "");
              expiryDate = expiryDate.Replace(@"\", "");
              return expiryDate != null? DateTime.Parse(expiryDate) : DateTime.MinValue;
            }
          }

          throw new Exception("Could not get subscription information from Pelviria subscription server!");
        }

    /// <summary>
    /// Accepts an active user whose cloud email and stored hash both match. If the email belongs to
    /// an active user but the hash differs, the website is asked. On success the new hash is saved,
    /// so the next login succeeds locally.
    /// </summary>
    private bool ValidateSubscriptionUser(String userName, String password)
    {
        String hashedPassword = MakeHash(password);

            using (db.PelviriaEntities ctx = new db.PelviriaEntities()) {
                if (ctx.Users.Where(u => u.PelviriaCloudEmailAddress == userName &&
                                           u.PelviriaCloudPassword == hashedPassword && u.Active == true).Any())
                    return true;
                else
                {
                    db.User user = ctx.Users.Where(u => u.PelviriaCloudEmailAddress == userName && u.Active == true).FirstOrDefault();

                    if (user == null) return false;


                    if (AuthenticateUserAgainstPelviriaWebsite(userName, password))
                    {
                        user.PelviriaCloudPassword = IXTETOR.Users.MakeHash(password);
                        ctx.SaveChanges();

                        return true;
                    }
                }
            }
    
        return false;
    }

    /// <summary>
    /// Returns true only when the call succeeds and the response body contains 'true'. Any
    /// exception, such as a bad base URL or a network failure, gives false, unlike the expiry
    /// lookup, which throws.
    /// </summary>
    public bool AuthenticateUserAgainstPelviriaWebsite(String username, String password)
    {
      using (HttpClient client = new HttpClient())
      {
        try
        {
          client.BaseAddress = new Uri(IXTETOR.Config.PelviriaWebsiteBaseUrl);
          client.DefaultRequestHeaders.Accept.Clear();
          client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));

          HttpResponseMessage response = client.GetAsync(IXTETOR.Config.PelviriaWebsiteSecurityServiceBaseUri + "/AuthenticateUser/?userName=" + Uri.EscapeDataString(username ?? "") + "&password=" + Uri.EscapeDataString(password ?? "") + "&pk=" + IXTETOR.Config.PelviriaWebsitePK).Result;
          if (response.IsSuccessStatusCode)
          {
            return (response.Content.ReadAsStringAsync().Result).Contains("true");
          }
        }
        catch (Exception)
        {
          return false;
        }
        return false;
      }
    }

    private bool IsPelviriaClient(String userName)
        {
            // 'system' is always treated as a client.
            if (userName.ToLower() == "system") return true;

          Regex r = new Regex(@"^(\w+)\.*", RegexOptions.ExplicitCapture);
          // Group 0 is the whole match: the leading word characters plus any dots directly after
          // them.
          String mID = r.Match(userName).Groups[0].Value;
         
          if (!String.IsNullOrWhiteSpace(mID))
          {
            // A blank GUID fragment never matches, so no name can pass this check without one.
            var guidMiddle = IXTETOR.Licensing.GetServerGuidMiddleCharacters(Program.Guid);
            if (!String.IsNullOrWhiteSpace(guidMiddle) && (String)mID == guidMiddle)
                return true;
          }

          return false;
        }

        private void InvalidUser()
        {
            // The fault code and reason text are the same whether the user is unknown or the
            // password is wrong.
            var loginFault = new FaultCode("ValidationFailed");
            throw new FaultException(new FaultReason("Unknown Username or Incorrect Password"), loginFault);
        }
    }
}
