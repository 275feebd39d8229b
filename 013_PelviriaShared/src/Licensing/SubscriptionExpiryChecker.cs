using System;

namespace Pelviria.Shared.Licensing
{
    /// <summary>
    /// Class containing the logic to check if a subscription is expired.
    /// </summary>
    public class SubscriptionExpiryChecker : ISubscriptionExpiryChecker
    {
        /// <summary>
        /// Test if the given expiry date has passed, relative to today's date or the given date.
        /// An expiry date of MinValue is deemed to have expired.
        /// An expiry date of yesterday is grace period for some users not renewing their licence until Monday (or later)
        /// </summary>
        /// <param name="expiryDate">The expiry date in question</param>
        /// <param name="now">The date to be considered "today". If left blank the current date will be used.</param>
        /// <returns>True if expired</returns>
        public bool IsExpired(DateTime expiryDate, DateTime? now = null)
        {
            // Passing now lets tests fix "today"; otherwise local time is used.
            DateTime dateNow = now ?? DateTime.Now;
            // An unset date counts as expired, whatever the value of now.
            if (expiryDate == DateTime.MinValue)
            {
                return true;
            }
            // Expiry is compared against now minus two days, time of day included, so an expiry of
            // 1 June 00:00 is still current until just after 3 June 00:00.
            return expiryDate < dateNow.AddDays(-2);
        }

        /// <summary>
        /// Is the give expiry date current (i.e. expiring in the future)
        /// </summary>
        public bool IsCurrent(DateTime expiryDate, DateTime? now = null)
        {
            // Exactly the negation of IsExpired, so it shares the same grace period and the
            // MinValue rule.
            return !IsExpired(expiryDate, now);
        }
    }
}
