namespace Pelviria.Shared
{
    /// <summary>
    /// Class containing purchases logic
    /// </summary>
    public class Purchases
    {
        /// <summary>
        /// Enums containing the status of purchases
        /// </summary>
        public enum PurchaseStatus
        {
            /// <summary>
            /// Starts at 1, so a default value of 0 is not a valid status.
            /// </summary>
            Cancelled = 1,
            InProgress = 2,
            OnOrder = 3,
            Received = 4
        }
    }
}
