/*
 * Checks two server rules without a database: the tax share a payment is expected to carry against
 * its total, and the last connection date the service answers from the subscription cache, which
 * must come out as one string whatever culture the thread is in. The second test creates the
 * program's static cache by reflection only when it is still null, and puts the thread's culture
 * back in a finally block.
 */
using System;
using System.Globalization;
using System.Linq;
using RenvaTra;
using Xunit;

namespace Pelviria.Tests
{
    /// <summary>
    /// The rules the server's jobs rest on that need no database: a payment's share of the tax
    /// in the cash book and the cached subscription date written alike whatever the server's culture.
    /// </summary>
    public class ServerJobsRulesTests
    {
        [Fact]
        public void PaymentCarriesItsShareOfTheTaxAndMoneyOutCountsAgainstIt()
        {
            Assert.Equal(20m, RenvaTraService.PaymentTax(20m, 120m, 120m));
            // The expected share is tax × payment ÷ total, so 20 × 30 ÷ 120 = 5; a refund of −120
            // gives −20.
            Assert.Equal(5m, RenvaTraService.PaymentTax(20m, 120m, 30m));
            Assert.Equal(-20m, RenvaTraService.PaymentTax(20m, 120m, -120m));
            // A zero total is expected to give back the whole tax rather than divide by zero.
            Assert.Equal(20m, RenvaTraService.PaymentTax(20m, 0m, 50m));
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
                // An address the cache doesn't hold is expected to answer with DateTime.MinValue.
                Assert.Equal(DateTime.MinValue, DateTime.Parse(service.Connection_GetLastConnectionDate("nobody@example.com", Configuration.WebGetPrivateKey), CultureInfo.InvariantCulture));
            }
            finally
            {
                CultureInfo.CurrentCulture = before;
            }
        }
    }
}
