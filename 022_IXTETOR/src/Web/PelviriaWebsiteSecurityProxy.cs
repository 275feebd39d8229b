using System;
using System.Linq;
using System.Web;
using System.Net;
using System.Net.Http;
using System.Net.Http.Formatting;
using System.Net.Http.Headers;

namespace IXTETOR.Web
{
    /// <summary>
    /// Each method creates its own HttpClient against Config.PelviriaWebsiteBaseUrl, asks for JSON,
    /// and waits on the task with .Result.
    /// </summary>
    public class PelviriaWebsiteSecurityProxy : IPelviriaWebsiteSecurityProxy
    {
        /// <summary>
        /// Reads the subscription expiry date from the Pelviria website.
        /// </summary>
        public DateTime GetSubscriptionExpiryDate(string userName, string pk)
        {
           using (var client = new HttpClient())
            {
                client.BaseAddress = new Uri(Config.PelviriaWebsiteBaseUrl);
                client.DefaultRequestHeaders.Accept.Clear();
                client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));

                // userName and pk are URL-encoded before being put into the query string.
                HttpResponseMessage response = client.GetAsync(Config.PelviriaWebsiteSubscriptionServiceBaseUri + "/Get/?userName=" + WebUtility.UrlEncode(userName) + "&pk=" + WebUtility.UrlEncode(pk)).Result;  // Blocking call
                if (response.IsSuccessStatusCode)
                {
                    var date = response.Content.ReadAsStringAsync().Result;
                    // The body is a JSON string, so the surrounding quotes and any backslash
                    // escapes are removed before parsing. DateTime.Parse uses the current culture
                    // and throws FormatException on text it cannot read.
                    date = date.Replace("\"", "");
                    date = date.Replace("\\", "");

                    return date != null ? DateTime.Parse(date) : DateTime.MinValue;
                }
            }
            // Reached only when the status code is not a success. No retry is made.
            throw new Exception("Could not get subscription information from Pelviria subscription server!");
        }

        /// <summary>
        /// Given a username and password, return true if authenticated, against the Pelviria website
        /// </summary>
        public bool AuthenticateUserAgainstPelviriaWebsite(string username, string password)
        {
            using (var client = new HttpClient())
            {
                try
                {
                    client.BaseAddress = new Uri(Config.PelviriaWebsiteBaseUrl);
                    client.DefaultRequestHeaders.Accept.Clear();
                    client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));

                    // Unlike the other two methods, this one sends Config.PelviriaWebsitePK for
                    // pk.
                    HttpResponseMessage response = client.GetAsync(Config.PelviriaWebsiteSecurityServiceBaseUri + "/AuthenticateUser/?userName=" + WebUtility.UrlEncode(username) + "&password=" + System.Net.WebUtility.UrlEncode(password) + "&pk=" + Config.PelviriaWebsitePK).Result; // Blocking call
                    if (response.IsSuccessStatusCode)
                    {
                        // Any success body containing the substring "true" counts as
                        // authenticated.
                        return response.Content.ReadAsStringAsync().Result.Contains("true");
                    }
                }
                catch(Exception)
                {
                    // Any exception, including a network failure, is reported as not authenticated
                    // rather than thrown.
                    return false;
                }
                return false;
            }
        }

        public string GetTag(string username)
        {
            using (var client = new HttpClient())
            {
                client.BaseAddress = new Uri(Config.PelviriaWebsiteBaseUrl);
                client.DefaultRequestHeaders.Accept.Clear();
                client.DefaultRequestHeaders.Accept.Add(new MediaTypeWithQualityHeaderValue("application/json"));

                HttpResponseMessage response = client.GetAsync(Config.PelviriaWebsiteSubscriptionServiceBaseUri + "/SubscriptionServerGuid/?username=" + WebUtility.UrlEncode(username) + "&pk=" + Config.PelviriaWebsitePK).Result;  // Blocking call
                if (response.IsSuccessStatusCode)
                {
                    // JSON quotes and backslashes are removed first, and the remaining text is
                    // then URL-decoded.
                    return WebUtility.UrlDecode(response.Content.ReadAsStringAsync().Result.Replace("\"", "").Replace("\\", ""));
                }
            }
            // A non-success status ends here with a general Exception. An exception thrown by the
            // request itself propagates unchanged.
            throw new Exception("Could not get subscription tag information from Pelviria subscription server!");
        }
    }
}
