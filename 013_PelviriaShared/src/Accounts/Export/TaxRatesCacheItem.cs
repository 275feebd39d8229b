namespace Pelviria.Shared.Accounts.Export
{
    /// <summary>
    /// Class containing cached details of tax rates
    /// </summary>
    public class TaxRatesCacheItem
    {
        /// <summary>
        /// Id of the cached VAT Rate
        /// </summary>
        public int TaxId { get; set; }
        /// <summary>
        /// The amount used in calculations cached for tax rate
        /// </summary>
        public decimal TaxAmount { get; set; }
    }
}
