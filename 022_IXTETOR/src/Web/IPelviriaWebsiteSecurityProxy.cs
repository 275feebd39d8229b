using System;

namespace IXTETOR.Web
{
    /// <summary>
    /// Checks users and subscriptions against the online Pelviria website.
    /// </summary>
    public  interface IPelviriaWebsiteSecurityProxy
    {
        /// <summary>
        /// Gives the date a user's subscription ends.
        /// </summary>
        DateTime GetSubscriptionExpiryDate(string userName, String pk);
        bool AuthenticateUserAgainstPelviriaWebsite(string username, string password);
        string GetTag(string username);
    }
}
