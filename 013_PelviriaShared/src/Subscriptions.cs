using System;

namespace Pelviria.Shared
{
    /// <summary>
    /// Static class containing subscription constants
    /// </summary>
    public static class Subscriptions
    {
        /// <summary>
        /// Enum containing subscription statuses
        /// </summary>
        public enum SubscriptionStatus
        {
            /// <summary>
            /// Starts at 1, so a default 0 matches no status.
            /// </summary>
            Expired = 1,
            Current = 2,
            Cancelled = 3,
            PaymentPending = 4
        }

        /// <summary>
        /// Enum containing available subscription types
        /// </summary>
        public enum SubscriptionTypes
        {
            /// <summary>
            /// The numbers identify subscription types beyond this code and must not be renumbered.
            /// </summary>
            PelviriaProUser = 1, // Desktop application
            WooCommercePlugin = 2,
            PostcodeLookup = 3,
            PelviriaCloudServer = 4,
            PelviriaInPremisesServer = 5,
            PelviriaAPI = 6,
            EbayConnector = 7,
            WebHosting = 8
        }
    }
}
