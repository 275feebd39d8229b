using System;
using System.Globalization;
using System.Linq;
using System.Reflection;
using Newtonsoft.Json.Linq;
using Pelviria.Tests.PaymentSense;
using RenvaTra;
using RenvaTra.Queues;
using Xunit;
using RawImage = IXTETOR.Products.Info.Images.RawImage;

namespace Pelviria.Tests
{
    /// <summary>
    /// The rules the server's jobs rest on where they were mended, needing no database: a payment's share of the tax
    /// in the cash book, answers of "none" in the form the client reads, the cached subscription date written alike
    /// whatever the server's culture, and the queue engine posting a queue item with its channel's private key.
    /// </summary>
    public class ServerJobsRulesTests
    {
        [Fact]
        public void PaymentCarriesItsShareOfTheTaxAndMoneyOutCountsAgainstIt()
        {
            Assert.Equal(20m, RenvaTraService.PaymentTax(20m, 120m, 120m));
            Assert.Equal(5m, RenvaTraService.PaymentTax(20m, 120m, 30m));
            Assert.Equal(-20m, RenvaTraService.PaymentTax(20m, 120m, -120m));
            Assert.Equal(20m, RenvaTraService.PaymentTax(20m, 0m, 50m));
        }

        [Fact]
        public void NoImageOrUserIsAnsweredInTheFormTheClientReadsAsNone()
        {
            Assert.Null(global::IXTETOR.Helpers.Deserialise(global::IXTETOR.Helpers.Serialise(null, typeof(RawImage)), typeof(RawImage)));
            Assert.Null(global::IXTETOR.Helpers.Deserialise(global::IXTETOR.Helpers.Serialise(null, typeof(global::IXTETOR.Security.UserCredentials)), typeof(global::IXTETOR.Security.UserCredentials)));
        }

        [Fact]
        public void CachedSubscriptionDateReadsTheSameWhateverTheServersCulture()
        {
            var before = CultureInfo.CurrentCulture;
            var cacheField = typeof(RenvaTraService).Assembly.GetType("RenvaTra.Program").GetField("SubscriptionCache");
            if (cacheField.GetValue(null) == null) cacheField.SetValue(null, new RenvaTra.Licensing.SubscriptionCache());
            var expiry = new DateTime(2031, 12, 25, 13, 5, 0);
            ((RenvaTra.Licensing.SubscriptionCache)cacheField.GetValue(null)).AddSubscription("culture@example.com", expiry);
            var service = new RenvaTraService();
            try
            {
                var answers = new[] { "de-DE", "en-US", "th-TH" }.Select(name =>
                {
                    CultureInfo.CurrentCulture = new CultureInfo(name);
                    return service.Connection_GetLastConnectionDate("culture@example.com", Configuration.WebGetPrivateKey);
                }).Distinct().ToList();
                Assert.Single(answers);
                Assert.Equal(expiry, DateTime.Parse(answers[0], CultureInfo.InvariantCulture));
                Assert.Equal(DateTime.MinValue, DateTime.Parse(service.Connection_GetLastConnectionDate("nobody@example.com", Configuration.WebGetPrivateKey), CultureInfo.InvariantCulture));
            }
            finally
            {
                CultureInfo.CurrentCulture = before;
            }
        }

        [Fact]
        public void QueueEnginePostsTheQueueItemWithTheChannelsPrivateKey()
        {
            using (var endpoint = new FakeTerminalHost((request, body) => (200, "")))
            {
                var queue = new EcommerceQueue { EndpointUri = endpoint.BaseAddress + "api/Ebay", HttpUsername = "shop", HttpPassword = "pw", PrivateKey = "encrypted-key" };
                var item = new EcommerceQueueItem { Id = 7, Entity = "Products", Value = "1001", Action = "Modified", DateAdded = DateTime.Now };
                var send = typeof(QueueEngine).GetMethod("Send", BindingFlags.NonPublic | BindingFlags.Static);

                Assert.True((bool)send.Invoke(null, new object[] { queue, item }));

                var posted = JObject.Parse(endpoint.LastBody);
                Assert.Equal("/api/Ebay", endpoint.LastPath);
                Assert.Equal("Products", (string)posted["EntityName"]);
                Assert.Equal("1001", (string)posted["KeyValue"]);
                Assert.Equal("Modified", (string)posted["Action"]);
                Assert.Equal("encrypted-key", (string)posted["PrivateKey"]);
                Assert.Equal("7", (string)posted["NotificationId"]);
                Assert.StartsWith("Basic ", endpoint.LastAuthorization);
            }
        }
    }
}
