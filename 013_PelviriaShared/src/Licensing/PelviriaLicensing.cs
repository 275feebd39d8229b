// Stand-in: the channel subscription query of the vendor's licence server, which cannot be had here.
// It always refuses: no subscription is found, so the expiry date is unset (expired to SubscriptionExpiryChecker).
using System;

namespace Pelviria.Shared.Licensing
{
    public static class PelviriaLicensing
    {
        /// <summary>
        /// The expiry date of the server's subscription for a channel type; DateTime.MinValue when none is found.
        /// </summary>
        public static DateTime GetPelviriaChannelSubscriptionExpiryDate(int channelType, string serverGuid, string pk)
        {
            return DateTime.MinValue;
        }
    }
}
