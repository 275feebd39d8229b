using System;

namespace Pelviria.Shared.Licensing
{
    /// <summary>
    /// Interface defining a checker that can ascertain whether or not a subscription is expired.
    /// </summary>
    public interface ISubscriptionExpiryChecker
    {
        /// <summary>
        /// Test if the given expiry date has passed, relative to today's date or the given date
        /// </summary>
        /// <param name="expiryDate">The expiry date in question</param>
        /// <param name="now">The date to be considered "today". If left blank the current date will be used.</param>
        /// <returns>True if expired</returns>
        bool IsExpired(DateTime expiryDate, DateTime? now = null);

        /// <summary>
        /// Is the give expiry date current (i.e. expiring in the future)
        /// </summary>
        bool IsCurrent(DateTime expiryDate, DateTime? now = null);
    }
}
