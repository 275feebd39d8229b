namespace Pelviria.Shared
{
    /// <summary>
    /// Static class containing permissions controls
    /// </summary>
    public static class Permissions
    {
        /// <summary>
        /// Setting to determine if users are allowed to discount order lines and edit details.
        /// </summary>
        public static string AllowUserGiveOrderDiscounts { get { return "ALLOW_USER_GIVE_ORDER_DISCOUNTS"; } }
        /// <summary>
        /// Setting to determine if users can view product sales history and chart
        /// </summary>
        public static string ViewProductSalesHistory { get { return "ACCESS_MANAGEMENT_REPORTS"; } }
        /// <summary>
        /// Setting to determine if users can edit reports
        /// </summary>
        public static string AllowUserEditReports { get { return "ALLOW_USER_EDIT_REPORT_DATA"; } }
    }
}
