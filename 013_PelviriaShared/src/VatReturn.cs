/*
 * Plain data for one VAT return in the camel-case field names HMRC's VAT submission uses. Boxes 1
 * to 5 are decimal amounts.
 */
namespace Pelviria.Shared
{
    /// <summary>
    /// Class containing a VAT return (boxes 1 to 9) as sent to HMRC
    /// </summary>
    public class VatReturn
    {
        public string periodKey { get; set; }
        public decimal vatDueSales { get; set; }
        public decimal vatDueAcquisitions { get; set; }
        public decimal totalVatDue { get; set; }
        public decimal vatReclaimedCurrPeriod { get; set; }
        public decimal netVatDue { get; set; }
        /// <summary>
        /// Boxes 6 to 9 are whole pounds held as int.
        /// </summary>
        public int totalValueSalesExVAT { get; set; }
        public int totalValuePurchasesExVAT { get; set; }
        public int totalValueGoodsSuppliedExVAT { get; set; }
        public int totalAcquisitionsExVAT { get; set; }
        public bool finalised { get; set; }
    }
}
