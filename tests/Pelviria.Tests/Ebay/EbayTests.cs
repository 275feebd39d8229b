/*
 * Tests the eBay Trading API client against FakeTradingApi, an HttpListener on a free loopback
 * port. The fake reads the call name from the X-EBAY-API-CALL-NAME header, parses the XML body and
 * records the call, request and headers. It then wraps the test's answer in a <call>Response
 * element in the eBay namespace. Success and Failure build the Ack and Errors content, Sent
 * filters the recorded requests by call, and Value reads a direct child element. The
 * EbayCollection definition turns off parallel runs for every class in the Ebay collection, so
 * tests that clear the shared CategoryCache or change process-wide settings don't overlap.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading.Tasks;
using System.Xml.Linq;
using Xunit;

namespace Pelviria.Tests.Ebay
{
    /// <summary>
    /// A Trading API host on 127.0.0.1: answers each call (by its X-EBAY-API-CALL-NAME header) with
    /// the response content the test gives, and keeps the requests it was sent.
    /// </summary>
    internal sealed class FakeTradingApi : IDisposable
    {
        /// <summary>
        /// Value looks up child elements in this namespace, so it finds only elements the client
        /// sends in it. The replies also declare it as their default namespace.
        /// </summary>
        private static readonly XNamespace Ns = "urn:ebay:apis:eBLBaseComponents";
        private readonly HttpListener _listener = new HttpListener();
        private readonly Func<string, XElement, string> _answer;

        public string Url { get; }
        public List<(string Call, XElement Request, System.Collections.Specialized.NameValueCollection Headers)> Requests = new List<(string, XElement, System.Collections.Specialized.NameValueCollection)>();

        /// <param name="answer">call name and request to the inner XML of the response (Ack, Errors, data).</param>
        public FakeTradingApi(Func<string, XElement, string> answer)
        {
            _answer = answer;
            // A TcpListener on port 0 is started only to learn a free port number from the OS. It
            // is stopped again so the HttpListener can register that port.
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            var port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            // HttpListener prefixes must end with a slash. Connect hands this same URL to the
            // client for both of its endpoint arguments.
            Url = $"http://127.0.0.1:{port}/ws/";
            _listener.Prefixes.Add(Url);
            _listener.Start();
            Task.Run(Serve);
        }

        public static string Success(string data = "") => "<Ack>Success</Ack>" + data;

        /// <summary>
        /// One error carrying the given code and message. For codes the client does not treat
        /// specially, the tests expect it to throw with this ShortMessage as the exception message.
        /// </summary>
        public static string Failure(string code, string message = "Failed") =>
            $"<Ack>Failure</Ack><Errors><ShortMessage>{message}</ShortMessage><ErrorCode>{code}</ErrorCode><SeverityCode>Error</SeverityCode></Errors>";

        public IEnumerable<XElement> Sent(string call) => Requests.Where(r => r.Call == call).Select(r => r.Request);

        /// <summary>
        /// Returns null when the element is missing, so a test can tell an absent field from an
        /// empty one.
        /// </summary>
        public static string Value(XElement request, string name) => request.Element(Ns + name)?.Value;

        private async Task Serve()
        {
            // Close in Dispose stops listening, so the pending GetContextAsync throws and the loop
            // returns.
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = await _listener.GetContextAsync(); }
                catch (Exception) { return; }
                var call = context.Request.Headers["X-EBAY-API-CALL-NAME"];
                XElement request;
                using (var reader = new StreamReader(context.Request.InputStream, Encoding.UTF8))
                    request = XElement.Parse(reader.ReadToEnd());
                // The header collection is kept by reference along with the parsed request, so
                // tests can check headers after the call.
                lock (Requests) Requests.Add((call, request, context.Request.Headers));
                // The root is named after the call plus Response and carries a fixed timestamp.
                // For example, a GetItem call gets a GetItemResponse wrapping the answer's XML.
                var reply = $"<{call}Response xmlns=\"{Ns}\"><Timestamp>2026-01-02T03:04:05Z</Timestamp>{_answer(call, request)}</{call}Response>";
                var bytes = Encoding.UTF8.GetBytes(reply);
                context.Response.ContentType = "text/xml";
                context.Response.ContentLength64 = bytes.Length;
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            }
        }

        public void Dispose() => _listener.Close();
    }

    [CollectionDefinition("Ebay", DisableParallelization = true)]
    public class EbayCollection { }

    [Collection("Ebay")]
    public class EbayTests
    {
        private static string Category(int id, int level, int parent, string name) =>
            $"<Category><CategoryID>{id}</CategoryID><CategoryLevel>{level}</CategoryLevel><CategoryName>{name}</CategoryName><CategoryParentID>{parent}</CategoryParentID></Category>";

        private static string ActiveItem(string status = "Active") => $"<Item><SKU>42</SKU><SellingStatus><ListingStatus>{status}</ListingStatus></SellingStatus></Item>";

        /// <summary>
        /// Passes the token first, then the fake's URL twice.
        /// </summary>
        private static Pelviria.Ebay.Ebay Connect(FakeTradingApi api) => new Pelviria.Ebay.Ebay("TOKEN", api.Url, api.Url);

        [Fact]
        public void RootCategoriesAreFetchedOnceInNameOrderThenServedFromTheCache()
        {
            // The category cache is one shared instance across tests, so it is cleared first.
            // Otherwise an earlier test's categories could be served without any request being
            // sent.
            Pelviria.Ebay.CategoryCache.GetInstance().ClearCache();
            using (var api = new FakeTradingApi((call, req) => call == "GetCategories"
                       ? FakeTradingApi.Success("<CategoryArray>" + Category(2, 1, 2, "Toys") + Category(1, 1, 1, "Books") + "</CategoryArray>")
                       : FakeTradingApi.Success()))
            {
                var ebay = Connect(api);

                var first = ebay.GetRootCategories().Select(c => c.CategoryName);
                var second = ebay.GetRootCategories().Select(c => c.CategoryName);

                // Books comes before Toys although the reply lists Toys first. A single
                // GetCategories request shows that the second call was served from the cache.
                Assert.Equal(new[] { "Books", "Toys" }, first);
                Assert.Equal(first, second);
                var request = Assert.Single(api.Sent("GetCategories"));
                Assert.Equal("1", FakeTradingApi.Value(request, "LevelLimit"));
                Assert.Equal("ReturnAll", FakeTradingApi.Value(request, "DetailLevel"));
                Assert.Contains("TOKEN", request.ToString());
                Assert.Equal("3", api.Requests[0].Headers["X-EBAY-API-SITEID"]);
            }
        }

        [Fact]
        public void ChildCategoriesLeaveOutTheParentListedAsItsOwnParent()
        {
            Pelviria.Ebay.CategoryCache.GetInstance().ClearCache();
            // Books lists itself as its own parent (id 1, parent 1), and that entry must not
            // appear among Books' children.
            using (var api = new FakeTradingApi((call, req) => FakeTradingApi.Success(
                       "<CategoryArray>" + Category(1, 1, 1, "Books") + Category(12, 2, 1, "Novels") + Category(11, 2, 1, "Comics") + "</CategoryArray>")))
            {
                var ebay = Connect(api);

                var children = ebay.GetChildCategories(1).Select(c => c.CategoryID);
                ebay.GetChildCategories(1);

                // The children come back as 11, 12 even though the reply lists 12 first, and Books
                // itself is absent.
                Assert.Equal(new[] { "11", "12" }, children);
                var sent = api.Sent("GetCategories").ToList();
                Assert.Equal(2, sent.Count); // the parent, then its children; the second listing comes from the cache
                Assert.Equal("1", FakeTradingApi.Value(sent[1], "CategoryParent"));
                // The child request names the parent and asks for one level deeper than the root
                // request did.
                Assert.Equal("2", FakeTradingApi.Value(sent[1], "LevelLimit"));
            }
        }

        [Fact]
        public void CountriesAreSortedByDescription()
        {
            using (var api = new FakeTradingApi((call, req) => FakeTradingApi.Success(call != "GeteBayDetails" ? "" :
                       "<CountryDetails><Country>GB</Country><Description>United Kingdom</Description></CountryDetails>" +
                       "<CountryDetails><Country>AT</Country><Description>Austria</Description></CountryDetails>")))
            {
                var countries = Connect(api).GetCountries();

                // Sorting by description puts Austria before United Kingdom, although GB was
                // listed first.
                Assert.Equal(new[] { "AT", "GB" }, countries.Select(c => c.Country));
                Assert.Equal("CountryDetails", FakeTradingApi.Value(api.Sent("GeteBayDetails").Single(), "DetailName"));
            }
        }

        [Fact]
        public void DomesticShippingIsGroupedWithWorkingDaysAndAPlaceholder()
        {
            // Builds one shipping service. The value "invalid" for extra marks it as not valid for
            // the selling flow and adds no elements. Any other extra is appended unchanged.
            string Service(int id, string name, string category, string extra) =>
                $"<ShippingServiceDetails><Description>{name}</Description><ShippingService>S{id}</ShippingService><ShippingServiceID>{id}</ShippingServiceID>" +
                $"<ValidForSellingFlow>{(extra == "invalid" ? "false" : "true")}</ValidForSellingFlow><ShippingCategory>{category}</ShippingCategory>{(extra == "invalid" ? "" : extra)}</ShippingServiceDetails>";
            // Courier is a one-day service and Post an economy service taking 2 to 5 days. Old is
            // invalid, and Abroad is international.
            using (var api = new FakeTradingApi((call, req) => FakeTradingApi.Success(call != "GeteBayDetails" ? "" :
                       Service(1, "Courier", "ONE_DAY", "<ShippingTimeMax>1</ShippingTimeMax><ShippingTimeMin>1</ShippingTimeMin>") +
                       Service(2, "Post", "ECONOMY", "<ShippingTimeMax>5</ShippingTimeMax><ShippingTimeMin>2</ShippingTimeMin>") +
                       Service(3, "Old", "STANDARD", "invalid") +
                       Service(4, "Abroad", "NONE", "<InternationalService>true</InternationalService>"))))
            using (var down = new FakeTradingApi((call, req) => call != "GeteBayDetails" ? FakeTradingApi.Success() : FakeTradingApi.Failure("10007", "Down")))
            {
                // A failed first download is tried again by the next call.
                Assert.Equal("Down", Record.Exception(() => Connect(down).GetShippingMethodsDomestic())?.Message);
                // A second, working host then has to serve the full list.
                var ebay = Connect(api);
                var domestic = ebay.GetShippingMethodsDomestic();

                // A "-" placeholder comes first, then Post, then Courier. Each name gets its
                // min..max days, so 2..5 becomes "(2 to 5 working days)" and 1..1 becomes the
                // singular "(1 working day)". The invalid Old and the international Abroad are
                // left out.
                Assert.Equal(new[] { "-", "Post (2 to 5 working days)", "Courier (1 working day)" }, domestic.Select(s => s.Description));
                // The mapped ids are fixed as 0 for the placeholder, then 1 and 3 for Post and
                // Courier.
                Assert.Equal(new[] { 0, 1, 3 }, domestic.Select(s => s.MappedToShippingServiceID));
                // The international list, with any entry of ShippingServiceID 0 filtered out,
                // holds only Abroad.
                Assert.Equal(new[] { "Abroad" }, ebay.GetShippingMethodsInternational().Where(s => s.ShippingServiceID != 0).Select(s => s.Description));
                // The token for id 2 is that service's ShippingService value, S2.
                Assert.Equal("S2", ebay.GetShippingMethodTokenById(2));
            }
        }

        [Fact]
        public void ActiveListingsAreReadPageByPage()
        {
            using (var api = new FakeTradingApi((call, req) =>
            {
                if (call != "GetMyeBaySelling") return FakeTradingApi.Success();
                // The fake finds PageNumber anywhere in the request. It answers page 1 with SKUs 1
                // and 2 and any other page with SKU 3, and it always reports two pages in total.
                var page = req.Descendants().First(e => e.Name.LocalName == "PageNumber").Value;
                var skus = page == "1" ? new[] { "1", "2" } : new[] { "3" };
                return FakeTradingApi.Success("<ActiveList><ItemArray>" + string.Concat(skus.Select(s => $"<Item><SKU>{s}</SKU></Item>")) +
                                              "</ItemArray><PaginationResult><TotalNumberOfPages>2</TotalNumberOfPages></PaginationResult></ActiveList>");
            }))
            {
                // Getting all three SKUs in page order from exactly two requests shows that the
                // client follows TotalNumberOfPages.
                Assert.Equal(new[] { "1", "2", "3" }, Connect(api).GetActiveProducts());
                Assert.Equal(2, api.Sent("GetMyeBaySelling").Count());
            }
        }

        [Theory]
        [InlineData("21916270", false)] // listing already ended
        [InlineData("1047", false)]     // item already deleted
        [InlineData("291", true)]
        public void DeListingTreatsAnEndedOrDeletedListingAsDone(string code, bool throws)
        {
            // GetItem reports the listing as active, so the client goes on to EndFixedPriceItem,
            // which fails with the theory's code.
            using (var api = new FakeTradingApi((call, req) =>
                       call == "GetItem" ? FakeTradingApi.Success(ActiveItem())
                       : call == "EndFixedPriceItem" ? FakeTradingApi.Failure(code, "Cannot end")
                       : FakeTradingApi.Success()))
            {
                var ebay = Connect(api);

                var error = Record.Exception(() => ebay.DeListProduct(42));

                // The two codes marked as ended or deleted are treated as done. The other code
                // surfaces as an exception carrying the ShortMessage.
                Assert.Equal(throws, error != null);
                if (throws) Assert.Equal("Cannot end", error.Message);
                // Whatever the outcome, exactly one end request is sent. It identifies the item by
                // SKU and gives NotAvailable as the reason.
                var end = api.Sent("EndFixedPriceItem").Single();
                Assert.Equal("42", FakeTradingApi.Value(end, "SKU"));
                Assert.Equal("NotAvailable", FakeTradingApi.Value(end, "EndingReason"));
            }
        }

        [Theory]
        [InlineData("Active", null, true)]
        [InlineData("Ended", null, false)]
        [InlineData(null, "21916270", false)]
        public void ProductExistsOnlyForAnActiveListing(string status, string code, bool exists)
        {
            // GetItem either fails with the given code or succeeds with a listing in the given
            // status.
            using (var api = new FakeTradingApi((call, req) => call != "GetItem" ? FakeTradingApi.Success()
                       : code != null ? FakeTradingApi.Failure(code) : FakeTradingApi.Success(ActiveItem(status))))
            {
                // Only an Active listing gives true. An Ended listing and the ended-listing error
                // code both give false rather than throwing.
                Assert.Equal(exists, Connect(api).ProductExists("42"));
                Assert.Equal("42", FakeTradingApi.Value(api.Sent("GetItem").Single(), "SKU"));
            }
        }

        [Fact]
        public void StockLevelRevisesAnActiveListingsQuantityBySku()
        {
            using (var api = new FakeTradingApi((call, req) => call == "GetItem" ? FakeTradingApi.Success(ActiveItem()) : FakeTradingApi.Success()))
            {
                Connect(api).UpdateStockLevel(42, 7);

                // The element is found by local name, so its namespace does not matter here. It
                // must carry SKU 42 and quantity 7.
                var revise = api.Sent("ReviseInventoryStatus").Single().Descendants().First(e => e.Name.LocalName == "InventoryStatus");
                Assert.Equal(("42", "7"), (revise.Elements().First(e => e.Name.LocalName == "SKU").Value, revise.Elements().First(e => e.Name.LocalName == "Quantity").Value));
            }
        }

        [Fact]
        public void LinkingGetsASessionThenTheTokenWithTheAppKeys()
        {
            using (var api = new FakeTradingApi((call, req) =>
                       call == "GetSessionID" ? FakeTradingApi.Success("<SessionID>SESSION</SessionID>")
                       : FakeTradingApi.Success("<eBayAuthToken>NEWTOKEN</eBayAuthToken>")))
            {
                // Uses the two-argument constructor, so no token is passed in.
                var ebay = new Pelviria.Ebay.Ebay(api.Url, api.Url);

                var session = ebay.GetSessionId("APP", "DEV", "CERT", "RU");
                // The session returned by the first call has to be sent back in FetchToken.
                var token = ebay.FetchToken("APP", "DEV", "CERT", "RU", session);

                Assert.Equal("SESSION", session);
                Assert.Equal("NEWTOKEN", token);
                Assert.Equal("RU", FakeTradingApi.Value(api.Sent("GetSessionID").Single(), "RuName"));
                Assert.Equal("SESSION", FakeTradingApi.Value(api.Sent("FetchToken").Single(), "SessionID"));
                // Every request, from both calls, carries the app and cert names as headers.
                Assert.All(api.Requests, r => Assert.Equal("APP", r.Headers["X-EBAY-API-APP-NAME"]));
                Assert.All(api.Requests, r => Assert.Equal("CERT", r.Headers["X-EBAY-API-CERT-NAME"]));
            }
        }

        [Theory]
        [InlineData("21916017", false)]
        [InlineData("16117", false)]
        [InlineData("16119", false)]
        [InlineData("999", true)]
        public void FetchTokenGivesNullForAnInvalidOrExpiredSession(string code, bool throws)
        {
            // Every call fails with the theory's code.
            using (var api = new FakeTradingApi((call, req) => FakeTradingApi.Failure(code, "Session problem")))
            {
                var ebay = new Pelviria.Ebay.Ebay(api.Url, api.Url);
                // The variable starts non-null, so a null afterwards shows that FetchToken
                // returned null and that the assignment was not skipped by an exception.
                string token = "unset";

                var error = Record.Exception(() => token = ebay.FetchToken("APP", "DEV", "CERT", "RU", "SESSION"));

                // The first three codes give a null token without throwing. The last code throws
                // with the ShortMessage.
                Assert.Equal(throws, error != null);
                if (throws) Assert.Equal("Session problem", error.Message);
                else Assert.Null(token);
            }
        }
    }
}
