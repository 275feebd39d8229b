/*
 * Adds properties to partial entity classes whose other parts are declared elsewhere in the
 * namespace. The compiler merges each part into one class, so these members sit beside the rest.
 * Every value-type property added here is Nullable, so a column holding no value reads back as
 * null, not as zero or false. Code reading these must treat null as not set.
 */
using System;

// Columns of the current model that the entity classes of an older model lack (the client reads and writes them).
namespace RenvaTra
{
    public partial class Product
    {
        public Nullable<bool> AutoPurchase { get; set; }
        public Nullable<int> AssemblyIdDefaultVersion { get; set; }
        public Nullable<bool> AssemblyUseSameSellPriceAllVersions { get; set; }
        public Nullable<bool> AutoUpdateCostPriceFromAssemblyEditor { get; set; }
        public Nullable<bool> CostPriceChangesSellPrice { get; set; }
        public Nullable<int> CommodityCodeId { get; set; }
        public Nullable<int> CountryOfOriginId { get; set; }
        public string ShippingNotes { get; set; }
    }

    public partial class Order
    {
        public Nullable<bool> AutoPurchase { get; set; }
        public Nullable<decimal> DiscountFixedGross { get; set; }
        public Nullable<decimal> LoyaltyPointsUsedGrossTotal { get; set; }
        public Nullable<decimal> LoyaltyPointsUsed { get; set; }
        public Nullable<decimal> DiscountPercentageGross { get; set; }
        public Nullable<decimal> NetTotal { get; set; }
        public Nullable<decimal> TaxTotal { get; set; }
        public Nullable<decimal> GrossTotal { get; set; }
        /// <summary>
        /// Order and Purchase each hold a PaymentPlanId, the key of PaymentPlan.
        /// </summary>
        public Nullable<int> PaymentPlanId { get; set; }
        public Nullable<int> TaxCalculationMethod { get; set; }
        /// <summary>
        /// Order, Payment, Purchase and Instalment each carry a nullable VatReturnId.
        /// </summary>
        public Nullable<int> VatReturnId { get; set; }
    }

    public partial class OrderDetail
    {
        public Nullable<int> AssemblyId { get; set; }
        public Nullable<bool> AutoPurchase { get; set; }
        /// <summary>
        /// Under LINQ OrderBy, a null SortOrder sorts before any number.
        /// </summary>
        public Nullable<int> SortOrder { get; set; }

        /// <summary>
        /// Navigation to the Assembly entity. By Entity Framework's naming convention it pairs with
        /// AssemblyId above. Being virtual lets a proxy load it on first access when lazy loading
        /// is on.
        /// </summary>
        public virtual Assembly Assembly { get; set; }
    }

    public partial class Payment
    {
        public Nullable<int> ReconciliationId { get; set; }
        public Nullable<bool> Reconciling { get; set; }
        public Nullable<int> VatReturnId { get; set; }
    }

    public partial class PaymentAccount
    {
        public Nullable<int> FeesProductSku { get; set; }
        public Nullable<int> FeesProductTaxId { get; set; }
        public Nullable<int> FeesPurchaseSupplierId { get; set; }
        public Nullable<int> InterestOrderCustomerNo { get; set; }
        public Nullable<int> InterestProductSku { get; set; }
        public Nullable<int> InterestProductTaxId { get; set; }
    }

    public partial class PurchaseDetail
    {
        public string Comments { get; set; }
        /// <summary>
        /// As on OrderDetail, a null SortOrder sorts first under OrderBy.
        /// </summary>
        public Nullable<int> SortOrder { get; set; }
        public Nullable<int> ReceivedQty { get; set; }
    }

    public partial class Purchase
    {
        public Nullable<int> PaymentPlanId { get; set; }
        public Nullable<int> VatReturnId { get; set; }
    }

    public partial class Customer
    {
        public Nullable<decimal> DiscountPercentage { get; set; }
        public Nullable<bool> OnStop { get; set; }
    }

    public partial class ListViewColumn
    {
        /// <summary>
        /// Same name and type as ColumnAggregationMethod's key. The method's description is stored
        /// beside it as text.
        /// </summary>
        public Nullable<int> AggregationMethodId { get; set; }
        public string AggregationMethodDescription { get; set; }
        public Nullable<int> DestinationViewId { get; set; }
    }

    public partial class PurchaseType
    {
        public Nullable<bool> IsVatable { get; set; }
    }

    public partial class Report
    {
        public Nullable<bool> IsInvoice { get; set; }
        public Nullable<bool> RenderDetailsHierarchy { get; set; }
    }

    public partial class ReportSection
    {
        public string HideFormula { get; set; }
    }
}
