/*
 * Holds one country's record with its currency codes, two currency symbol encodings, tax name and
 * delivery region id.
 */
namespace RenvaTra
{
    public class Country
    {
        public int CountryId { get; set; }
        public string CountryName { get; set; }
        public string ISO3166Code { get; set; }
        public int DeliveryRegionId { get; set; }
        /// <summary>
        /// Active here is a plain bool, so it defaults to false.
        /// </summary>
        public bool Active { get; set; }
        public string CurrencyDescription { get; set; }
        public string ISO4217Code { get; set; }
        public string CurrencyUnicodeSymbol { get; set; }
        public string CurrencyWindows1252Symbol { get; set; }
        public string TaxName { get; set; }
    }
}
