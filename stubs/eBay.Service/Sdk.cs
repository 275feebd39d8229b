// Stand-in for the eBay .NET SDK (eBay.Service.Core.Sdk): the context, credentials and the call base that
// posts a Trading API XML request to ApiContext.SoapApiServerUrl and reads the XML response. Written from
// the callers in 026; only the members they use.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Text;
using System.Threading.Tasks;
using System.Xml.Linq;
using System.Xml.Serialization;
using eBay.Service.Core.Soap;

namespace eBay.Service.Core.Sdk
{
    public class ApiAccount
    {
        public string Application { get; set; }
        public string Developer { get; set; }
        public string Certificate { get; set; }
    }

    public class ApiCredential
    {
        public string eBayToken { get; set; }
        public ApiAccount ApiAccount { get; set; } = new ApiAccount();
    }

    public class ApiContext
    {
        /// <summary>Where the Trading API requests are posted.</summary>
        public string SoapApiServerUrl { get; set; }
        /// <summary>Where pictures are uploaded.</summary>
        public string EPSServerUrl { get; set; }
        public ApiCredential ApiCredential { get; set; } = new ApiCredential();
        public SiteCodeType Site { get; set; }
        public string RuName { get; set; }
    }

    /// <summary>Thrown when the server answers a call with Ack Failure; the call's ApiResponse keeps the errors.</summary>
    public class ApiException : Exception
    {
        public ApiException(string message) : base(message) { }
    }

    /// <summary>The Trading API's XML wire format: namespace, headers, posting and (de)serialising.</summary>
    public static class TradingApi
    {
        public static readonly XNamespace Ns = "urn:ebay:apis:eBLBaseComponents";
        private const string CompatibilityLevel = "1085";

        public static XElement ToXml(string name, object value)
        {
            var doc = new XDocument();
            using (var writer = doc.CreateWriter())
                Serializer(value.GetType(), name).Serialize(writer, value);
            return doc.Root;
        }

        public static T FromXml<T>(string xml, string rootName)
        {
            using (var reader = new StringReader(xml))
                return (T)Serializer(typeof(T), rootName).Deserialize(reader);
        }

        private static XmlSerializer Serializer(Type type, string rootName) =>
            new XmlSerializer(type, null, new Type[0], new XmlRootAttribute(rootName) { Namespace = Ns.NamespaceName }, Ns.NamespaceName);

        /// <summary>The request element: credentials (when a token is held) followed by the call's own content.</summary>
        public static XElement Request(ApiContext context, string callName, IEnumerable<object> content)
        {
            var token = context.ApiCredential?.eBayToken;
            return new XElement(Ns + (callName + "Request"),
                string.IsNullOrEmpty(token) ? null : new XElement(Ns + "RequesterCredentials", new XElement(Ns + "eBayAuthToken", token)),
                content);
        }

        /// <summary>Posts the content with the X-EBAY-API-* headers and returns the response text.</summary>
        public static string Post(ApiContext context, string url, string callName, HttpContent content)
        {
            using (var client = new HttpClient())
            using (var message = new HttpRequestMessage(HttpMethod.Post, url) { Content = content })
            {
                var account = context.ApiCredential?.ApiAccount;
                message.Headers.Add("X-EBAY-API-CALL-NAME", callName);
                message.Headers.Add("X-EBAY-API-SITEID", ((int)context.Site).ToString());
                message.Headers.Add("X-EBAY-API-COMPATIBILITY-LEVEL", CompatibilityLevel);
                if (account?.Application != null) message.Headers.Add("X-EBAY-API-APP-NAME", account.Application);
                if (account?.Developer != null) message.Headers.Add("X-EBAY-API-DEV-NAME", account.Developer);
                if (account?.Certificate != null) message.Headers.Add("X-EBAY-API-CERT-NAME", account.Certificate);
                // Run off the caller's thread so a UI caller blocking on the result cannot deadlock.
                var response = Task.Run(() => client.SendAsync(message)).GetAwaiter().GetResult();
                response.EnsureSuccessStatusCode();
                return response.Content.ReadAsStringAsync().GetAwaiter().GetResult();
            }
        }
    }

    /// <summary>
    /// One Trading API call: Execute posts the request built from the call's properties and keeps the
    /// response. A response with Ack Failure throws ApiException after ApiResponse is set, so HasError
    /// and ApiResponse.Errors can be read in the catch.
    /// </summary>
    public abstract class ApiCall<TResponse> where TResponse : AbstractResponseType
    {
        protected ApiCall(ApiContext apiContext)
        {
            ApiContext = apiContext;
        }

        public ApiContext ApiContext { get; set; }
        public DetailLevelCodeTypeCollection DetailLevelList { get; set; } = new DetailLevelCodeTypeCollection();
        public TResponse ApiResponse { get; private set; }

        public bool HasError => ApiResponse?.Errors != null && ApiResponse.Errors.Any(e => e.SeverityCode == SeverityCodeType.Error);

        protected abstract string CallName { get; }

        /// <summary>The request's own elements, after the credentials.</summary>
        protected abstract IEnumerable<object> RequestContent();

        protected static XElement Element(string name, object value) => new XElement(TradingApi.Ns + name, value);

        public void Execute()
        {
            ApiResponse = null;
            var content = DetailLevelList.Select(d => (object)Element("DetailLevel", d.ToString())).Concat(RequestContent());
            var request = TradingApi.Request(ApiContext, CallName, content);
            var body = new StringContent(new XDocument(new XDeclaration("1.0", "utf-8", null), request).ToString(), Encoding.UTF8, "text/xml");
            var xml = TradingApi.Post(ApiContext, ApiContext.SoapApiServerUrl, CallName, body);
            ApiResponse = TradingApi.FromXml<TResponse>(xml, CallName + "Response");
            if (ApiResponse.Ack == AckCodeType.Failure)
                throw new ApiException(string.Join(" ", ApiResponse.Errors.Select(e => e.ShortMessage)));
        }
    }
}
