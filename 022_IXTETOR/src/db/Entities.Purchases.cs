// Client entity types of the data service model PelviriaModel: purchases, purchase lines and suppliers.
using System;
using System.Collections.ObjectModel;
using System.Data.Services.Common;

namespace IXTETOR.db
{
    [DataServiceKey("PurchaseId")]
    [EntitySet("Purchases")]
    public partial class Purchase : NotifyingEntity
    {
        public int PurchaseId { get => Get<int>(); set => Set(value); }
        public DateTime DateCreated { get => Get<DateTime>(); set => Set(value); }
        public DateTime? DateOrdered { get => Get<DateTime?>(); set => Set(value); }
        public DateTime? DateReceived { get => Get<DateTime?>(); set => Set(value); }
        public DateTime? DateInvoiced { get => Get<DateTime?>(); set => Set(value); }
        public DateTime? DateRequired { get => Get<DateTime?>(); set => Set(value); }
        public DateTime? DateExpected { get => Get<DateTime?>(); set => Set(value); }
        public DateTime? DatePaymentDue { get => Get<DateTime?>(); set => Set(value); }
        public DateTime? DatePaid { get => Get<DateTime?>(); set => Set(value); }
        public bool? Paid { get => Get<bool?>(); set => Set(value); }
        public int UserId { get => Get<int>(); set => Set(value); }
        public string Comments { get => Get<string>(); set => Set(value); }
        public int? PurchaseStatusId { get => Get<int?>(); set => Set(value); }
        public int? SupplierId { get => Get<int?>(); set => Set(value); }
        public string SupplierRef { get => Get<string>(); set => Set(value); }
        public string SupplierInvoiceNo { get => Get<string>(); set => Set(value); }
        public int? PurchaseTypeId { get => Get<int?>(); set => Set(value); }
        public int? PaymentTermsId { get => Get<int?>(); set => Set(value); }
        public string SerialNumbers { get => Get<string>(); set => Set(value); }
        public decimal? Tax { get => Get<decimal?>(); set => Set(value); }
        public string NotesToSupplier { get => Get<string>(); set => Set(value); }
        public int? PaymentPlanId { get => Get<int?>(); set => Set(value); }
        public int? VatReturnId { get => Get<int?>(); set => Set(value); }
        public Collection<User> AssignedUsers { get => Get(() => new Collection<User>()); set => Set(value); }
        public PaymentTerm PaymentTerm { get => Get<PaymentTerm>(); set => Set(value); }
        public Supplier Supplier { get => Get<Supplier>(); set => Set(value); }
        public Collection<PurchaseDetail> PurchaseDetails { get => Get(() => new Collection<PurchaseDetail>()); set => Set(value); }
        public Collection<PurchaseInternalNote> PurchaseInternalNotes { get => Get(() => new Collection<PurchaseInternalNote>()); set => Set(value); }
        public PurchaseStatus PurchaseStatus { get => Get<PurchaseStatus>(); set => Set(value); }
        public PurchaseType PurchaseType { get => Get<PurchaseType>(); set => Set(value); }
    }

    [DataServiceKey("PurchaseDetailsId")]
    [EntitySet("PurchaseDetails")]
    public partial class PurchaseDetail
    {
        public int PurchaseDetailsId { get; set; }
        public int? PurchaseId { get; set; }
        public string Description { get; set; }
        public string OurSku { get; set; }
        public int? OurOrderNo { get; set; }
        public string SupplierSku { get; set; }
        public int? Qty { get; set; }
        public decimal? PriceEach { get; set; }
        public double? VatRate { get; set; }
        public int? VatId { get; set; }
        public bool? Received { get; set; }
        public Purchase Purchase { get; set; }
    }

    [DataServiceKey("Id")]
    [EntitySet("PurchaseDetailDetails")]
    public partial class PurchaseDetailDetail
    {
        public int Id { get; set; }
    }

    [DataServiceKey("PurchaseInternalNotesId")]
    [EntitySet("PurchaseInternalNotes")]
    public partial class PurchaseInternalNote
    {
        public int PurchaseInternalNotesId { get; set; }
        public string Notes { get; set; }
        public int UserId { get; set; }
        public DateTime DateAdded { get; set; }
        public int? PurchaseId { get; set; }
        public Purchase Purchase { get; set; }
    }

    [DataServiceKey("PurchaseStatusId")]
    [EntitySet("PurchaseStatuses")]
    public partial class PurchaseStatus
    {
        public int PurchaseStatusId { get; set; }
        public string Description { get; set; }
        public int ItemOrder { get; set; }
        public Collection<Purchase> Purchases { get; set; } = new Collection<Purchase>();
    }

    [DataServiceKey("PurchaseTypeId")]
    [EntitySet("PurchaseTypes")]
    public partial class PurchaseType
    {
        public int PurchaseTypeId { get; set; }
        public string Description { get; set; }
        public int PurchaseTypeCode { get; set; }
        public bool? IsVatable { get; set; }
        public Collection<Purchase> Purchases { get; set; } = new Collection<Purchase>();
    }

    [DataServiceKey("SupplierId")]
    [EntitySet("Suppliers")]
    public partial class Supplier
    {
        public int SupplierId { get; set; }
        public string Name { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string Address3 { get; set; }
        public string Town { get; set; }
        public string County { get; set; }
        public string Postcode { get; set; }
        public string Country { get; set; }
        public string TelNo { get; set; }
        public string FaxNo { get; set; }
        public string ContactName { get; set; }
        public string ContactTel { get; set; }
        public string ContactFax { get; set; }
        public string ContactEmail { get; set; }
        public string WebAddress { get; set; }
        public string AccountNo { get; set; }
        public bool? CreditAccount { get; set; }
        public string Notes { get; set; }
        public decimal? CreditLimit { get; set; }
        public int? PaymentTermsId { get; set; }
        public Collection<Product> Products { get; set; } = new Collection<Product>();
        public PaymentTerm PaymentTerm { get; set; }
        public Collection<Purchase> Purchases { get; set; } = new Collection<Purchase>();
    }
}
