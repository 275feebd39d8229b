namespace Pelviria.Shared
{
    /// <summary>
    /// Class containing postcode logic
    /// </summary>
    public class Postcodes
    {
        /// <summary>
        /// Enums containing the status of postcode credits
        /// </summary>
        public enum PostcodeCreditStatuses
        {
            /// <summary>
            /// No member has value 0, so a default PostcodeCreditStatuses value matches none of
            /// these names.
            /// </summary>
            Pending = 1,
            Active = 2,
            Used = 3, // User has done enough to warrant a refund of the credit
            Expired = 4 // Credit is no longer good to use
        }
    }
}
