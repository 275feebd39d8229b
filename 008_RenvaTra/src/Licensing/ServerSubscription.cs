/*
 * Sets Configuration.IsSubscriptionValid from the expiry date the authentication service returns
 * for the server GUID. The subscription is valid only while that date is later than now.
 */
using System;

namespace RenvaTra.Licensing
{
    /// <summary>The server's own subscription, asked of the Pelviria subscription service by the server GUID.</summary>
    public static class ServerSubscription
    {
        public static void InitialiseServerSubscription(string serverGuid)
        {
            try
            {
                DateTime expiryDate = new Security.UserAuthentication().GetPelviriaSubscriptionExpiryDate(serverGuid, IXTETOR.Config.PelviriaWebsitePK);
                Configuration.IsSubscriptionValid = expiryDate > DateTime.Now;
            }
            catch (Exception ex)
            {
                // Any failure to reach or read the service counts as no subscription, and the
                // error is logged.
                Configuration.IsSubscriptionValid = false;
                Log.WriteLine("ServerSubscription.InitialiseServerSubscription() - " + IXTETOR.Exceptions.ToString(ex));
            }
        }
    }
}
