/*
 * Queries a remote subscription service with blocking HTTP GET requests. Each method builds a
 * query string on the configured service path, asks for JSON, and reads the body as a bool or a
 * DateTime. A non-success status makes the method throw instead of returning a default.
 */
using Pelviria;
using Pelviria.Installation;
using Newtonsoft.Json;
using System;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Web.Script.Serialization;
using System.Windows.Forms;

namespace IXTETOR
{
    public static class Subscriptions
    {
        /// <summary>
        /// The numbers are set explicitly because CheckSubscriptionIsOfType sends the type as an
        /// int, so callers cast these values.
        /// </summary>
        public enum SubscriptionTypes
        {
            /// <summary>
            /// For a Pro V4 user.
            /// </summary>
            PelviriaProV4UserSubscription = 1,

            /// <summary>
            /// Woocommerce connector subscription number.
            /// </summary>
            WooCommerceChannelConnector = 2,

            /// <summary>
            /// Post code lookup subscription.
            /// </summary>
            PostCodeLookupSubscription = 3,
            PelviriaCloudServerSubscription = 4,
            RenvaTraOnPremiseSubscription = 5
        }

        public static bool CheckSubscriptionIsOfType(string username, int subscriptionTypeId)
        {
            // A new client is made and disposed for each call. Reading .Result blocks the calling
            // thread until the response arrives.
            using (var client = new HttpClient())
            {
                client.BaseAddress = new Uri(Config.PelviriaWebsiteBaseUrl);
                client.DefaultRequestHeaders.Accept.Clear();

                client.DefaultRequestHeaders.Accept.Add(
                    new MediaTypeWithQualityHeaderValue("application/json"));

            HttpResponseMessage response = client.GetAsync(Config.PelviriaWebsiteSubscriptionServiceBaseUri +
                    "/SubscriptionIsOfType?username=" + username + "&subscriptionTypeId=" + subscriptionTypeId + "&pk=" + Config.PelviriaWebsitePK).Result;
                // On a non-success status, control leaves the using block and reaches the throw
                // below, so a false result always means the service answered false.
                if (response.IsSuccessStatusCode)
                {
                    return response.Content.ReadAsAsync<bool>().Result;
                }
            }

            throw new Exception("Could not CheckSubscriptionIsOfType() from Pelviria subscription server!");
        }

        public static bool SubscriptionHasServerGuid(string username, string guid)
        {
            using (var client = new HttpClient())
            {
                client.BaseAddress = new Uri(Config.PelviriaWebsiteBaseUrl);
                client.DefaultRequestHeaders.Accept.Clear();

                client.DefaultRequestHeaders.Accept.Add(
                    new MediaTypeWithQualityHeaderValue("application/json"));

                HttpResponseMessage response = client.GetAsync(Config.PelviriaWebsiteSubscriptionServiceBaseUri +
                 "/SubscriptionHasServerGuid?username=" + username + "&guid=" + guid + "&pk=" + Config.PelviriaWebsitePK).Result;
                if (response.IsSuccessStatusCode)
                {
                    return response.Content.ReadAsAsync<bool>().Result;
                }
            }

            throw new Exception("Could not SubscriptionHasServerGuid() from Pelviria subscription server!");
        }

        /// <summary>
        /// Unlike the other two methods, the key comes from the caller and not from Config.
        /// </summary>
        public static DateTime GetPelviriaSubscriptionExpiryDate(string userName, string pk)
        {
            using (var client = new HttpClient())
            {
                client.BaseAddress = new Uri(Config.PelviriaWebsiteBaseUrl);
                client.DefaultRequestHeaders.Accept.Clear();

                client.DefaultRequestHeaders.Accept.Add(
                    new MediaTypeWithQualityHeaderValue("application/json"));

                HttpResponseMessage response = client.GetAsync(Config.PelviriaWebsiteSubscriptionServiceBaseUri + "/Get/?userName=" + userName + "&pk=" + pk).Result;
                if (response.IsSuccessStatusCode)
                {
                    // The JSON body is deserialized into a DateTime. A body that cannot be read
                    // that way makes the call fail here, not at the throw below.
                    return response.Content.ReadAsAsync<DateTime>().Result;
                }
            }

            throw new Exception("Could not get subscription information from Pelviria subscription server!");
        }
    }
}
