// Client entity types of the data service model PelviriaModel: payments, accounts, payment plans, reconciliations, tax rates and VAT returns.
using System;
using System.Collections.ObjectModel;
using System.Data.Services.Common;

namespace IXTETOR.db
{
    [DataServiceKey("PaymentId")]
    [EntitySet("Payments")]
    public partial class Payment : NotifyingEntity
    {
        /// <summary>
        /// PaymentId is the key named in DataServiceKey. The client library looks that string up as
        /// a property name, so the attribute and the property must be renamed together. Each
        /// Payment property reads and writes through NotifyingEntity's Get and Set instead of a
        /// backing field, and new properties should keep the same form to behave like the rest.
        /// </summary>
        public int PaymentId { get => Get<int>(); set => Set(value); }
        public DateTime PaymentDate { get => Get<DateTime>(); set => Set(value); }
        /// <summary>
        /// PaymentAccountId holds the foreign value, and PaymentAccount further down is the
        /// navigation. They are separate properties, and nothing in this class keeps them in step.
        /// </summary>
        public int PaymentAccountId { get => Get<int>(); set => Set(value); }
        public string TransactionRef { get => Get<string>(); set => Set(value); }
        public int PaymentMethodId { get => Get<int>(); set => Set(value); }
        public int UserId { get => Get<int>(); set => Set(value); }
        /// <summary>
        /// Reconciled is bool?, so null is a third state distinct from false. A test such as
        /// Reconciled == true treats null as false, while Reconciled.Value throws on null.
        /// </summary>
        public bool? Reconciled { get => Get<bool?>(); set => Set(value); }
        public DateTime? ReconciledDate { get => Get<DateTime?>(); set => Set(value); }
        public int? PaymentTypeId { get => Get<int?>(); set => Set(value); }
        public int? OurRef { get => Get<int?>(); set => Set(value); }
        public string Comments { get => Get<string>(); set => Set(value); }
        /// <summary>
        /// MoneyIn and MoneyOut are two nullable amounts rather than one signed value. The lifted +
        /// operator gives null when either operand is null, so 50 + null is null, and a sum over
        /// rows that leave one side unset comes out null unless each side is coalesced.
        /// </summary>
        public decimal? MoneyIn { get => Get<decimal?>(); set => Set(value); }
        public decimal? MoneyOut { get => Get<decimal?>(); set => Set(value); }
        /// <summary>
        /// ReconciliationId refers to a Reconciliation row by number only, with no navigation
        /// property, so reaching that row takes its own lookup.
        /// </summary>
        public int? ReconciliationId { get => Get<int?>(); set => Set(value); }
        public bool? Reconciling { get => Get<bool?>(); set => Set(value); }
        /// <summary>
        /// A VatReturnId also appears on Order and Instalment. Null means the payment carries no
        /// return link.
        /// </summary>
        public int? VatReturnId { get => Get<int?>(); set => Set(value); }
        public PaymentAccount PaymentAccount { get => Get<PaymentAccount>(); set => Set(value); }
        public PaymentMethod PaymentMethod { get => Get<PaymentMethod>(); set => Set(value); }
        public PaymentType PaymentType { get => Get<PaymentType>(); set => Set(value); }
    }

    [DataServiceKey("PaymentAccountId")]
    [EntitySet("PaymentAccounts")]
    public partial class PaymentAccount : NotifyingEntity
    {
        /// <summary>
        /// PaymentAccountId is the key named in DataServiceKey, and the two spellings must match.
        /// </summary>
        public int PaymentAccountId { get => Get<int>(); set => Set(value); }
        public string Description { get => Get<string>(); set => Set(value); }
        public bool Active { get => Get<bool>(); set => Set(value); }
        /// <summary>
        /// AccountType is an int?, while the nested AccountTypes enum names only System as 4.
        /// Comparing them needs a cast, as in AccountType == (int)AccountTypes.System, which is
        /// false when AccountType is null.
        /// </summary>
        public int? AccountType { get => Get<int?>(); set => Set(value); }
        public decimal? OpeningBalance { get => Get<decimal?>(); set => Set(value); }
        /// <summary>
        /// The Fees and Interest fields are bare numbers for a product, tax rate, supplier and
        /// customer number, with no navigations. InterestOrderCustomerNo is a customer number, not
        /// a CustomerId.
        /// </summary>
        public int? FeesProductSku { get => Get<int?>(); set => Set(value); }
        public int? FeesProductTaxId { get => Get<int?>(); set => Set(value); }
        public int? FeesPurchaseSupplierId { get => Get<int?>(); set => Set(value); }
        public int? InterestOrderCustomerNo { get => Get<int?>(); set => Set(value); }
        public int? InterestProductSku { get => Get<int?>(); set => Set(value); }
        public int? InterestProductTaxId { get => Get<int?>(); set => Set(value); }
        public PaymentAccountHumanType PaymentAccountHumanType { get => Get<PaymentAccountHumanType>(); set => Set(value); }
        /// <summary>
        /// Collection getters hand Get a factory that builds an empty Collection, whereas scalar
        /// getters pass only a type argument.
        /// </summary>
        public Collection<Payment> Payments { get => Get(() => new Collection<Payment>()); set => Set(value); }
        /// <summary>
        /// Computer reaches PaymentAccount through two distinct relationships, one per collection.
        /// One computer can therefore sit in the TillFloatAccountComputers of one account and the
        /// TillDestinationAccountComputers of another.
        /// </summary>
        public Collection<Computer> TillFloatAccountComputers { get => Get(() => new Collection<Computer>()); set => Set(value); }
        public Collection<Computer> TillDestinationAccountComputers { get => Get(() => new Collection<Computer>()); set => Set(value); }
        public Collection<TillPaymentAccountRouting> TillPaymentAccountRoutings { get => Get(() => new Collection<TillPaymentAccountRouting>()); set => Set(value); }
        /// <summary>
        /// AccountTypes is nested, so code elsewhere writes PaymentAccount.AccountTypes.System.
        /// </summary>
        public enum AccountTypes { System = 4 }
    }

    [DataServiceKey("AccountAccountantTypeId")]
    [EntitySet("PaymentAccountAccountantTypes")]
    public partial class PaymentAccountAccountantType
    {
        /// <summary>
        /// This class and the later plain ones use auto-properties instead of Get and Set. Their
        /// collections start as empty instances, though the setters still accept null.
        /// </summary>
        public int AccountAccountantTypeId { get; set; }
        public string Description { get; set; }
        public Collection<PaymentAccountHumanType> PaymentAccountHumanTypes { get; set; } = new Collection<PaymentAccountHumanType>();
    }

    [DataServiceKey("AccountHumanTypeId")]
    [EntitySet("PaymentAccountHumanTypes")]
    public partial class PaymentAccountHumanType
    {
        public int AccountHumanTypeId { get; set; }
        public string HumanDescription { get; set; }
        /// <summary>
        /// AccountantAccountType is an int? beside the PaymentAccountAccountantType navigation.
        /// Nothing here checks that it equals that row's AccountAccountantTypeId.
        /// </summary>
        public int? AccountantAccountType { get; set; }
        public bool? IsPhysicalAccount { get; set; }
        public bool? ReadOnly { get; set; }
        public PaymentAccountAccountantType PaymentAccountAccountantType { get; set; }
        public Collection<PaymentAccount> PaymentAccounts { get; set; } = new Collection<PaymentAccount>();
    }

    [DataServiceKey("PaymentMethodsId")]
    [EntitySet("PaymentMethods")]
    public partial class PaymentMethod
    {
        /// <summary>
        /// The key property is spelled PaymentMethodsId, with the plural, and the DataServiceKey
        /// string uses the same spelling, so the two change together.
        /// </summary>
        public int PaymentMethodsId { get; set; }
        public string Description { get; set; }
        public int? PaymentMethodTypeId { get; set; }
        public bool? Active { get; set; }
        public PaymentMethodType PaymentMethodType { get; set; }
    }

    [DataServiceKey("PaymentMethodTypeId")]
    [EntitySet("PaymentMethodTypes")]
    public partial class PaymentMethodType
    {
        public int PaymentMethodTypeId { get; set; }
        public string Description { get; set; }
        public Collection<PaymentMethod> PaymentMethods { get; set; } = new Collection<PaymentMethod>();
        public Collection<TillPaymentAccountRouting> TillPaymentAccountRoutings { get; set; } = new Collection<TillPaymentAccountRouting>();
    }

    [DataServiceKey("PaymentTermsId")]
    [EntitySet("PaymentTerms")]
    public partial class PaymentTerm
    {
        public int PaymentTermsId { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// PaymentDays is a non-nullable int, so a row that sets no value reads as 0.
        /// </summary>
        public int PaymentDays { get; set; }
        public Collection<Purchase> Purchases { get; set; } = new Collection<Purchase>();
        public Collection<Supplier> Suppliers { get; set; } = new Collection<Supplier>();
        public Collection<Order> Orders { get; set; } = new Collection<Order>();
        public Collection<Customer> Customers { get; set; } = new Collection<Customer>();
    }

    [DataServiceKey("PaymentTransfersId")]
    [EntitySet("PaymentTransfers")]
    public partial class PaymentTransfer : NotifyingEntity
    {
        public int PaymentTransfersId { get => Get<int>(); set => Set(value); }
        public string Description { get => Get<string>(); set => Set(value); }
        public DateTime TransferDate { get => Get<DateTime>(); set => Set(value); }
    }

    [DataServiceKey("PaymentTypeId")]
    [EntitySet("PaymentTypes")]
    public partial class PaymentType
    {
        public int PaymentTypeId { get; set; }
        public string Description { get; set; }
        public Collection<Payment> Payments { get; set; } = new Collection<Payment>();
    }

    [DataServiceKey("TillComputerId", "PaymentMethodTypeId")]
    [EntitySet("TillPaymentAccountRoutings")]
    public partial class TillPaymentAccountRouting
    {
        /// <summary>
        /// The key is composite, made of TillComputerId and PaymentMethodTypeId. For one till and
        /// one payment method type there is at most one routing row, so till 3 with type 2 has a
        /// single DestPaymentAccountId.
        /// </summary>
        public int TillComputerId { get; set; }
        public int PaymentMethodTypeId { get; set; }
        /// <summary>
        /// DestPaymentAccountId is the value behind the PaymentAccount navigation, which pairs with
        /// the TillPaymentAccountRoutings collection on PaymentAccount.
        /// </summary>
        public int DestPaymentAccountId { get; set; }
        public Computer Computer { get; set; }
        public PaymentAccount PaymentAccount { get; set; }
        public PaymentMethodType PaymentMethodType { get; set; }
    }

    [DataServiceKey("ReconciliationId")]
    [EntitySet("Reconciliations")]
    public partial class Reconciliation
    {
        public int ReconciliationId { get; set; }
        /// <summary>
        /// Reconciliation has no navigations. PaymentAccountId, InterestPaymentId and
        /// BankFeesPaymentId are bare numbers that must be resolved by separate lookups.
        /// </summary>
        public int? PaymentAccountId { get; set; }
        public DateTime? StatementDate { get; set; }
        /// <summary>
        /// Both balances are nullable, so EndingBalance - BeginningBalance is null if either one is
        /// unset.
        /// </summary>
        public decimal? BeginningBalance { get; set; }
        public decimal? EndingBalance { get; set; }
        public bool? ReconciliationComplete { get; set; }
        public string Comments { get; set; }
        public int? InterestPaymentId { get; set; }
        public int? BankFeesPaymentId { get; set; }
    }

    [DataServiceKey("InstalmentId")]
    [EntitySet("Instalments")]
    public partial class Instalment
    {
        public int InstalmentId { get; set; }
        /// <summary>
        /// PaymentPlanId is a required int here but nullable on Order. Every instalment names a
        /// plan, while an order may have none.
        /// </summary>
        public int PaymentPlanId { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// Net, Vat and Gross are stored independently, and nothing here keeps Gross equal to Net
        /// plus Vat. Net + Vat with Vat null yields null, as in 100 + null.
        /// </summary>
        public decimal? Net { get; set; }
        public decimal? Vat { get; set; }
        public decimal? Gross { get; set; }
        public string Comments { get; set; }
        public bool? Invoiced { get; set; }
        public DateTime? DateInvoiced { get; set; }
        public bool? Paid { get; set; }
        public DateTime? DatePaid { get; set; }
        public int? VatReturnId { get; set; }
    }

    [DataServiceKey("PaymentPlanId")]
    [EntitySet("PaymentPlans")]
    public partial class PaymentPlan
    {
        public int PaymentPlanId { get; set; }
        /// <summary>
        /// OrderOrPurchaseNo is one int that can hold either an order number or a purchase number,
        /// and this type carries no field saying which.
        /// </summary>
        public int OrderOrPurchaseNo { get; set; }
    }

    [DataServiceKey("Id")]
    [EntitySet("CreditControlActions")]
    public partial class CreditControlAction
    {
        public int Id { get; set; }
        public string Description { get; set; }
    }

    [DataServiceKey("TaxId")]
    [EntitySet("TaxRates")]
    public partial class TaxRate
    {
        public int TaxId { get; set; }
        public string Code { get; set; }
        /// <summary>
        /// Rate is a double while money fields are decimal. C# has no implicit conversion between
        /// the two, so 100m times a Rate of 0.2 needs an explicit cast.
        /// </summary>
        public double Rate { get; set; }
        /// <summary>
        /// IsDefaultTaxCode is a plain bool on each row, and nothing here stops several rows from
        /// being marked as the default.
        /// </summary>
        public bool IsDefaultTaxCode { get; set; }
        public string TaxDescription { get; set; }
        public Collection<Product> Products { get; set; } = new Collection<Product>();
        public Collection<OrderDetail> OrderDetails { get; set; } = new Collection<OrderDetail>();
    }

    [DataServiceKey("VatReturnId")]
    [EntitySet("VatReturns")]
    public partial class VatReturn
    {
        public int VatReturnId { get; set; }
        public string Description { get; set; }
        public string Comments { get; set; }
        public DateTime? StartDate { get; set; }
        public DateTime? EndDate { get; set; }
        public DateTime? DueDate { get; set; }
        public DateTime? SubmissionDate { get; set; }
        public int? VatSchemeId { get; set; }
        public bool? IsComplete { get; set; }
        /// <summary>
        /// The HMRC-prefixed fields are nullable strings and a nullable date, so a return with none
        /// of them set is valid for this type.
        /// </summary>
        public string HMRCPeriodKey { get; set; }
        public string HMRCChargeRefNumber { get; set; }
        public string HMRCFormBundleNumber { get; set; }
        public string HMRCPaymentIndicator { get; set; }
        public DateTime? HMRCProcessingDate { get; set; }
        /// <summary>
        /// The VAT amounts are separate nullable decimals. Nothing in this class computes
        /// TotalVatDue or NetVatDue from the other amounts.
        /// </summary>
        public decimal? VatDueSales { get; set; }
        public decimal? VatDueAcquisitions { get; set; }
        public decimal? TotalVatDue { get; set; }
        public decimal? VatReclaimedCurrentPeriod { get; set; }
        public decimal? NetVatDue { get; set; }
        public decimal? TotalValueSalesExVat { get; set; }
        public decimal? TotalValuePurchasesExVat { get; set; }
        public decimal? TotalValueGoodsSuppliedExVat { get; set; }
        public decimal? TotalAcquisitionsExVat { get; set; }
        /// <summary>
        /// VatReturnCsvData holds CSV content as a single string.
        /// </summary>
        public string VatReturnCsvData { get; set; }
    }

    [DataServiceKey("VatSchemeId")]
    [EntitySet("VatSchemes")]
    public partial class VatScheme
    {
        public int VatSchemeId { get; set; }
        public string Description { get; set; }
        public int? SortOrder { get; set; }
    }

    [DataServiceKey("Id")]
    [EntitySet("VatAdjustments")]
    public partial class VatAdjustment
    {
        public int Id { get; set; }
        /// <summary>
        /// VatReturnId is a required int here, unlike the nullable one on Payment, Order and
        /// Instalment, so each adjustment belongs to one return. Amount is a non-nullable decimal
        /// that defaults to 0.
        /// </summary>
        public int VatReturnId { get; set; }
        public decimal Amount { get; set; }
        public string Notes { get; set; }
    }
}
