/*
 * Exposes configuration key names as read-only static properties; each getter returns a fixed
 * string literal, so every read gives the same key and nothing is stored.
 */
namespace Pelviria.Shared
{
    /// <summary>
    /// Class containing key constants for Pelviria configuration keys
    /// </summary>
    public static class Configuration
    {
        public static string DiscountLoyaltyPointsEarnValue { get { return "DISCOUNT_LOYALTY_POINTS_EARN_VALUE"; } }
        public static string DefaultCustomerTypeId { get { return "SYS_DB_CT_DEFAULT_TYPE"; } }
        public static string DefaultcustomerRelationshipId { get { return "SYS_DB_CR_DEFAULT_RELATIONSHIP"; } }
        public static string OrderDetailsNextTempId { get { return "ORDER_DETAILS_NEXT_TEMP_ID"; } }
    }
}
