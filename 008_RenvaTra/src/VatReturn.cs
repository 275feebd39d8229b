/*
 * Entity classes for VAT returns. VatReturn holds a period's dates, the HMRC-prefixed submission
 * fields and the nine box amounts, and every field but the key is nullable, so unset dates and
 * amounts are stored as null. VatScheme is a choosable scheme with a SortOrder, and VatAdjustment
 * entries attach to a return through VatReturnId.
 */
using System;

namespace RenvaTra
{
    public partial class VatReturn
    {
        public int VatReturnId { get; set; }
        public string Description { get; set; }
        public string Comments { get; set; }
        public Nullable<System.DateTime> StartDate { get; set; }
        public Nullable<System.DateTime> EndDate { get; set; }
        public Nullable<System.DateTime> DueDate { get; set; }
        public Nullable<System.DateTime> SubmissionDate { get; set; }
        /// <summary>
        /// Refers to VatScheme.VatSchemeId; null means no scheme is set for the return.
        /// </summary>
        public Nullable<int> VatSchemeId { get; set; }
        public Nullable<bool> IsComplete { get; set; }
        public string HMRCPeriodKey { get; set; }
        public string HMRCChargeRefNumber { get; set; }
        public string HMRCFormBundleNumber { get; set; }
        public string HMRCPaymentIndicator { get; set; }
        public Nullable<System.DateTime> HMRCProcessingDate { get; set; }
        public Nullable<decimal> VatDueSales { get; set; }
        public Nullable<decimal> VatDueAcquisitions { get; set; }
        public Nullable<decimal> TotalVatDue { get; set; }
        public Nullable<decimal> VatReclaimedCurrentPeriod { get; set; }
        public Nullable<decimal> NetVatDue { get; set; }
        /// <summary>
        /// These four totals are decimal here but int in Pelviria.Shared.VatReturn, so copying them
        /// across needs a conversion that loses the pence.
        /// </summary>
        public Nullable<decimal> TotalValueSalesExVat { get; set; }
        public Nullable<decimal> TotalValuePurchasesExVat { get; set; }
        public Nullable<decimal> TotalValueGoodsSuppliedExVat { get; set; }
        public Nullable<decimal> TotalAcquisitionsExVat { get; set; }
        public string VatReturnCsvData { get; set; }
    }

    public partial class VatScheme
    {
        public int VatSchemeId { get; set; }
        public string Description { get; set; }
        public Nullable<int> SortOrder { get; set; }
    }

    /// <summary>An amount added to a VAT return by hand, with the reason in Notes.</summary>
    public partial class VatAdjustment
    {
        public int Id { get; set; }
        /// <summary>
        /// Not nullable, so every adjustment names a return.
        /// </summary>
        public int VatReturnId { get; set; }
        public decimal Amount { get; set; }
        public string Notes { get; set; }
    }
}
