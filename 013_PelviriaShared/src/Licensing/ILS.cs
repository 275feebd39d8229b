namespace Pelviria.Shared.Licensing
{
    /// <summary>
    /// Class containing products that are a part of ILS
    /// </summary>
    public class ILS
    {
        /// <summary>
        /// Collection of Pelviria ILS products
        /// </summary>
        public enum IlsProduct
        {
            /// <summary>
            /// Values start at 2; the numbers identify products outside this code, so they must not
            /// be renumbered.
            /// </summary>
            PelviriaV3 = 2, // Legacy product
            Caldaria2011 = 3,
            PostcodeLookup = 4,
            PelviriaProV4 = 5,
            RenvaTraV4 = 6
        }
    }
}
