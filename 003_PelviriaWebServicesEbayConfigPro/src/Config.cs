/*
 * Wraps a remote configuration HTTP API in async methods that read, write and delete values keyed
 * by a mnemonic, some of them scoped to an entity type and id. Each call builds its own
 * HttpClient, sets Basic authentication from the Username and Password properties, takes its base
 * address from IXTETOR.Config.PelviriaEbayConfigBaseUrl, sends one request under api/Config and
 * disposes the client. On a non-success status, reads return null and writes or deletes return
 * false. No state besides the two credentials is kept between calls, so the methods can be called
 * in any order.
 */
using Pelviria.Ebay.Common;
using System;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Text;
using System.Threading.Tasks;
using System.Web;

namespace Pelviria.WebServices.Ebay.Config.Proxy
{
    public class Config
    {
        /// <summary>
        /// The credentials are read on every request, so changing them after construction affects
        /// later calls.
        /// </summary>
        public string Username { get; set; }
        public string Password { get; set; }
        public Config(string username, string password)
        {
            this.Username = username;
            this.Password = password;
        }

        /// <summary>
        /// Fetches the unscoped value for mnemonic with GET api/Config/Get. The body is read as
        /// text and any leading or trailing double-quote characters are trimmed, so a JSON string
        /// body "42" comes back as 42.
        /// </summary>
        public async Task<string> Get(string mnemonic)
        {
            using (HttpClient httpClient = new HttpClient())
            {
                //Assign Basic Authentication
                byte[] toAshii = Encoding.ASCII.GetBytes($"{Username}:{Password}");
                // The Basic credential is "Username:Password" as ASCII bytes, then Base64. For
                // Username a and Password b, "a:b" encodes to YTpi. Characters outside ASCII
                // become '?' under Encoding.ASCII.
                AuthenticationHeaderValue authenticationHeaderValue = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(toAshii));
                httpClient.DefaultRequestHeaders.Authorization = authenticationHeaderValue;
                // BaseAddress must be set before the relative request path is sent, because that
                // path is resolved against it.
                httpClient.BaseAddress = new Uri(IXTETOR.Config.PelviriaEbayConfigBaseUrl);
                //Http Get
                var responseMessage = await httpClient.GetAsync("api/Config/Get?mnemonic=" + mnemonic);
                if (responseMessage.IsSuccessStatusCode)
                    return (await responseMessage.Content.ReadAsStringAsync())?.TrimStart('"').TrimEnd('"');
            }
            // Reached only when the status is not a success. A network failure instead surfaces as
            // an exception from GetAsync.
            return null;
        }

        /// <summary>
        /// Works like the unscoped Get but adds entityType and entityId to the query. String
        /// interpolation writes the enum by its name and the id as a decimal number.
        /// </summary>
        public async Task<string> Get(string mnemonic, Pelviria.Ebay.Common.Config.EntityTypes entityType, int entityId)
        {
            using (HttpClient httpClient = new HttpClient())
            {
                //Assign Basic Authentication
                byte[] toAshii = Encoding.ASCII.GetBytes($"{Username}:{Password}");
                AuthenticationHeaderValue authenticationHeaderValue = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(toAshii));
                httpClient.DefaultRequestHeaders.Authorization = authenticationHeaderValue;
                httpClient.BaseAddress = new Uri(IXTETOR.Config.PelviriaEbayConfigBaseUrl);

                //Http Get
                var responseMessage = await httpClient.GetAsync($"api/Config/Get?mnemonic={mnemonic}&entityType={entityType}&entityId={entityId}");
                if (responseMessage.IsSuccessStatusCode)
                    return (await responseMessage.Content.ReadAsStringAsync())?.TrimStart('"').TrimEnd('"');
            }
            return null;
        }

        /// <summary>
        /// Receives the JSON body of GetWithInheritedLevel. Its properties are named Item1 and
        /// Item2 so that a body shaped like a serialized Tuple maps onto them.
        /// </summary>
        class TupleResult
        {
            public string Item1 { get; set; }
            public Pelviria.Ebay.Common.Config.EntityTypes Item2 { get; set; }
        }

        /// <summary>
        /// Asks for a value, passing category, subcategory and product ids, and returns the value
        /// together with the entity type given in the response. A null id is written as an empty
        /// query value, such as categoryId=.
        /// </summary>
        public async Task<Tuple<string, Pelviria.Ebay.Common.Config.EntityTypes>> GetWithInheritedLevel(string mnemonic, Pelviria.Ebay.Common.Config.EntityTypes entityType, int? categoryId, int? subcategoryId, int? productId)
        {
            using (HttpClient httpClient = new HttpClient())
            {
                //Assign Basic Authentication
                byte[] toAshii = Encoding.ASCII.GetBytes($"{Username}:{Password}");
                AuthenticationHeaderValue authenticationHeaderValue = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(toAshii));
                httpClient.DefaultRequestHeaders.Authorization = authenticationHeaderValue;
                httpClient.BaseAddress = new Uri(IXTETOR.Config.PelviriaEbayConfigBaseUrl);

                //Http Get
                var responseMessage = await httpClient.GetAsync($"api/Config/GetWithInheritedLevel?mnemonic={mnemonic}&entityType={entityType}&categoryId={categoryId}&subcategoryId={subcategoryId}&productId={productId}");
                if (responseMessage.IsSuccessStatusCode)
                {
                    // ReadAsAsync deserializes the body into TupleResult through the media-type
                    // formatters rather than reading raw text.
                    var tupleResult = await responseMessage.Content.ReadAsAsync<TupleResult>();
                    if (tupleResult.Item1 == null)
                        tupleResult.Item1 = "null";
                    // A null value is returned as the literal text "null", so a null Tuple from
                    // this method signals only a non-success status.
                    return new Tuple<string, Pelviria.Ebay.Common.Config.EntityTypes>(tupleResult.Item1 ?? "null", tupleResult.Item2);
                }
            }
            return null;
        }

        /// <summary>
        /// Stores value under mnemonic with a POST whose body is empty. The value travels
        /// URL-encoded in the query, so "a b&amp;c" is sent as a+b%26c. Returns true on any success
        /// status.
        /// </summary>
        public async Task<bool> Set(string mnemonic, string value)
        {
            using (HttpClient httpClient = new HttpClient())
            {
                //Assign Basic Authentication
                byte[] toAshii = Encoding.ASCII.GetBytes($"{Username}:{Password}");
                AuthenticationHeaderValue authenticationHeaderValue = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(toAshii));
                httpClient.DefaultRequestHeaders.Authorization = authenticationHeaderValue;
                httpClient.BaseAddress = new Uri(IXTETOR.Config.PelviriaEbayConfigBaseUrl);

                //Http Post
                var responseMessage = await httpClient.PostAsync("api/Config/Set?mnemonic=" + mnemonic + "&value=" + HttpUtility.UrlEncode(value), null);
                if (responseMessage.IsSuccessStatusCode)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Scoped form of Set, adding entityType and entityId to the query the same way as the
        /// scoped Get.
        /// </summary>
        public async Task<bool> Set(string mnemonic, Pelviria.Ebay.Common.Config.EntityTypes entityType, int entityId, string value)
        {
            using (HttpClient httpClient = new HttpClient())
            {
                //Assign Basic Authentication
                byte[] toAshii = Encoding.ASCII.GetBytes($"{Username}:{Password}");
                AuthenticationHeaderValue authenticationHeaderValue = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(toAshii));
                httpClient.DefaultRequestHeaders.Authorization = authenticationHeaderValue;
                httpClient.BaseAddress = new Uri(IXTETOR.Config.PelviriaEbayConfigBaseUrl);

                //Http Post
                var responseMessage = await httpClient.PostAsync($"api/Config/Set?mnemonic={mnemonic}&entityType={entityType}&entityId={entityId}&value={HttpUtility.UrlEncode(value)}", null);
                if (responseMessage.IsSuccessStatusCode)
                    return true;
            }
            return false;
        }

        public void Delete(int subscriptionId, string mnemonic)
        {

        }

        /// <summary>
        /// Removes the value stored for mnemonic at one entity scope with an HTTP DELETE, returning
        /// true on a success status.
        /// </summary>
        public async Task<bool> Delete(string mnemonic, Pelviria.Ebay.Common.Config.EntityTypes entityType, int entityId)
        {
            using (HttpClient httpClient = new HttpClient())
            {
                //Assign Basic Authentication
                byte[] toAshii = Encoding.ASCII.GetBytes($"{Username}:{Password}");
                AuthenticationHeaderValue authenticationHeaderValue = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(toAshii));
                httpClient.DefaultRequestHeaders.Authorization = authenticationHeaderValue;
                httpClient.BaseAddress = new Uri(IXTETOR.Config.PelviriaEbayConfigBaseUrl);

                //Http Delete
                var responseMessage = await httpClient.DeleteAsync($"api/Config/Delete?mnemonic={mnemonic}&entityType={entityType}&entityId={entityId}");
                if (responseMessage.IsSuccessStatusCode)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Removes the unscoped value for mnemonic.
        /// </summary>
        public async Task<bool> Delete(string mnemonic)
        {
            using (HttpClient httpClient = new HttpClient())
            {
                //Assign Basic Authentication
                byte[] toAshii = Encoding.ASCII.GetBytes($"{Username}:{Password}");
                AuthenticationHeaderValue authenticationHeaderValue = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(toAshii));
                httpClient.DefaultRequestHeaders.Authorization = authenticationHeaderValue;
                httpClient.BaseAddress = new Uri(IXTETOR.Config.PelviriaEbayConfigBaseUrl);

                //Http Delete
                var responseMessage = await httpClient.DeleteAsync("api/Config/Delete?mnemonic=" + mnemonic);
                if (responseMessage.IsSuccessStatusCode)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Sends DELETE to api/Config/Delete with no query parameters, so the request carries no
        /// mnemonic or entity, only the credentials.
        /// </summary>
        public async Task<bool> Delete()
        {
            using (HttpClient httpClient = new HttpClient())
            {
                //Assign Basic Authentication
                byte[] toAshii = Encoding.ASCII.GetBytes($"{Username}:{Password}");
                AuthenticationHeaderValue authenticationHeaderValue = new AuthenticationHeaderValue("Basic", Convert.ToBase64String(toAshii));
                httpClient.DefaultRequestHeaders.Authorization = authenticationHeaderValue;
                httpClient.BaseAddress = new Uri(IXTETOR.Config.PelviriaEbayConfigBaseUrl);

                //Http Delete
                var responseMessage = await httpClient.DeleteAsync("api/Config/Delete");
                if (responseMessage.IsSuccessStatusCode)
                    return true;
            }
            // As in every method here, a failure status gives false rather than an exception.
            return false;
        }
    }
}
