/*
 * Holds the settings the HMRC authorisation code reads, switching every endpoint, credential,
 * redirect address and scope between sandbox and live values through the one Sandbox flag. It also
 * holds the timings for waiting on the proxy. The properties read Sandbox on each access and store
 * nothing, so all callers see whichever environment is selected at that moment.
 */
namespace Pelviria.Hmrc
{
    public static class Config
    {
        public static string HmrcApiBaseUrl   { get {return Sandbox ? "https://test-api.service.hmrc.gov.uk/" : "https://api.service.hmrc.gov.uk/";} }
        public static string ClientId         { get {return Sandbox ? "YOUR_SANDBOX_CLIENT_ID" : "YOUR_LIVE_CLIENT_ID";} }
        public static string ClientSecret     { get {return Sandbox ? "YOUR_SANDBOX_CLIENT_SECRET" : "YOUR_LIVE_CLIENT_SECRET";} }
        public static string RedirectUrl      { get {return Sandbox ? "https://test.vendor.example/Hmrc/Auth" : "https://www.vendor.example/Hmrc/Auth";} }
        public static string PelviriaHmrcApiBaseUrl { get {return Sandbox ? "https://test.vendor.example" : "https://www.vendor.example";} }

        // https://developer.service.hmrc.gov.uk/api-documentation/docs/reference-guide#full-list-of-scopes
        // Sandbox scopes listed here: - https://developer.service.hmrc.gov.uk/guides/vat-mtd/test-data/test-data/vat-mtd-service-sandbox-test-data
        public static string VatScope         { get {return Sandbox ? "read:vat%20write:vat%20hello" : "read:vat%20write:vat";} }
       
        /// <summary>
        /// This is a mutable public field checked on every property read, so changing it switches
        /// all URLs, credentials and the scope at once. Set it before the launch so that the
        /// browser URL and the later token exchange use the same environment.
        /// </summary>
        public static bool Sandbox = true;
        /// <summary>
        /// 120000 ms is two minutes, the upper bound on how long WaitForHmrcResponseAsync keeps
        /// polling the proxy.
        /// </summary>
        public static int HmrcWebsiteTimeoutMilliseconds = 120000;
        /// <summary>
        /// This is the pause after each empty proxy reply. With the defaults, at most about 120000
        /// / 5000 = 24 polls fit in the timeout.
        /// </summary>
        public static int PelviriaProxyResponsePollIntervalMilliseconds = 5000;
    }
}
