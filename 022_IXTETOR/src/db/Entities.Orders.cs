// Client entity types of the data service model PelviriaModel: orders, order lines and their states, job hours, customers and loyalty.
using System;
using System.Collections.ObjectModel;
using System.Data.Services.Common;

namespace IXTETOR.db
{
    [DataServiceKey("OrderNo")]
    [EntitySet("Orders")]
    public partial class Order : NotifyingEntity
    {
        /// <summary>
        /// OrderNo is the key named in DataServiceKey, and the string and the property name must
        /// match. Order reads and writes its values through Get and Set, as Payment does.
        /// </summary>
        public int OrderNo { get => Get<int>(); set => Set(value); }
        /// <summary>
        /// CustomerId is nullable, so an order need not reference a customer. The Customer property
        /// further down is the navigation, and nothing here keeps the two in step.
        /// </summary>
        public int? CustomerId { get => Get<int?>(); set => Set(value); }
        /// <summary>
        /// DatePlaced, DateOrdered, DateInvoiced and DatePaid are four separate nullable dates, and
        /// none is derived from another in this class.
        /// </summary>
        public DateTime? DatePlaced { get => Get<DateTime?>(); set => Set(value); }
        public int? StatusId { get => Get<int?>(); set => Set(value); }
        /// <summary>
        /// Paid and Invoiced are bool? values, each with its own date. Nothing here prevents a flag
        /// from being true while its date is null.
        /// </summary>
        public bool? Paid { get => Get<bool?>(); set => Set(value); }
        public string CustomerRef { get => Get<string>(); set => Set(value); }
        public bool? Invoiced { get => Get<bool?>(); set => Set(value); }
        public DateTime? DateInvoiced { get => Get<DateTime?>(); set => Set(value); }
        public string Comments { get => Get<string>(); set => Set(value); }
        public DateTime? DateOrdered { get => Get<DateTime?>(); set => Set(value); }
        public DateTime? DatePaid { get => Get<DateTime?>(); set => Set(value); }
        public string PrivateComments { get => Get<string>(); set => Set(value); }
        /// <summary>
        /// DueDate and DueTime are held as two separate DateTime? values, and reading .Value on
        /// either throws when it is null.
        /// </summary>
        public DateTime? DueDate { get => Get<DateTime?>(); set => Set(value); }
        public DateTime? DueTime { get => Get<DateTime?>(); set => Set(value); }
        public bool? Scheduled { get => Get<bool?>(); set => Set(value); }
        /// <summary>
        /// Duration and DueDuration2 are decimal?, and their unit is not stated in this file.
        /// </summary>
        public decimal? Duration { get => Get<decimal?>(); set => Set(value); }
        public int? Priority { get => Get<int?>(); set => Set(value); }
        /// <summary>
        /// RecurrTimePeriod is an int? whose values are not named in this file.
        /// </summary>
        public bool? Recurring { get => Get<bool?>(); set => Set(value); }
        public int? RecurrTimePeriod { get => Get<int?>(); set => Set(value); }
        /// <summary>
        /// RaisedBy is the number behind the RaisedByUser navigation. AssignedTo is a single int?
        /// beside the AssignedUsers collection, and nothing here links the two assignment forms.
        /// </summary>
        public int? RaisedBy { get => Get<int?>(); set => Set(value); }
        public bool? UseTradeMargins { get => Get<bool?>(); set => Set(value); }
        public bool? InterestFreeCredit { get => Get<bool?>(); set => Set(value); }
        public int? AssignedTo { get => Get<int?>(); set => Set(value); }
        /// <summary>
        /// DueDate2, DueTime2 and DueDuration2 form a second set parallel to DueDate, DueTime and
        /// Duration.
        /// </summary>
        public DateTime? DueDate2 { get => Get<DateTime?>(); set => Set(value); }
        public DateTime? DueTime2 { get => Get<DateTime?>(); set => Set(value); }
        public decimal? DueDuration2 { get => Get<decimal?>(); set => Set(value); }
        public int? OrderTypeId { get => Get<int?>(); set => Set(value); }
        public DateTime? LastModified { get => Get<DateTime?>(); set => Set(value); }
        public int? PaymentTermsId { get => Get<int?>(); set => Set(value); }
        public string ExtOrderNo { get => Get<string>(); set => Set(value); }
        public bool? AutoPurchase { get => Get<bool?>(); set => Set(value); }
        /// <summary>
        /// The discount and loyalty amounts are nullable decimals stored on the order, and nothing
        /// here applies them to the totals.
        /// </summary>
        public decimal? DiscountFixedGross { get => Get<decimal?>(); set => Set(value); }
        public decimal? LoyaltyPointsUsedGrossTotal { get => Get<decimal?>(); set => Set(value); }
        public decimal? LoyaltyPointsUsed { get => Get<decimal?>(); set => Set(value); }
        public decimal? DiscountPercentageGross { get => Get<decimal?>(); set => Set(value); }
        /// <summary>
        /// NetTotal, TaxTotal and GrossTotal are stored values, not computed from OrderDetails
        /// here, so after lines change they hold whatever was last written. NetTotal + TaxTotal is
        /// null if either one is null.
        /// </summary>
        public decimal? NetTotal { get => Get<decimal?>(); set => Set(value); }
        public decimal? TaxTotal { get => Get<decimal?>(); set => Set(value); }
        public decimal? GrossTotal { get => Get<decimal?>(); set => Set(value); }
        public int? PaymentPlanId { get => Get<int?>(); set => Set(value); }
        /// <summary>
        /// TaxCalculationMethod is an int? with no named values in this file.
        /// </summary>
        public int? TaxCalculationMethod { get => Get<int?>(); set => Set(value); }
        public int? VatReturnId { get => Get<int?>(); set => Set(value); }
        public OrderStatus OrderStatus { get => Get<OrderStatus>(); set => Set(value); }
        public OrderType OrderType { get => Get<OrderType>(); set => Set(value); }
        public PaymentTerm PaymentTerm { get => Get<PaymentTerm>(); set => Set(value); }
        public User RaisedByUser { get => Get<User>(); set => Set(value); }
        public Customer Customer { get => Get<Customer>(); set => Set(value); }
        /// <summary>
        /// Collections use the factory form of Get, so reading JobHours, AssignedUsers or
        /// OrderDetails passes Get a builder for an empty Collection.
        /// </summary>
        public Collection<JobHours> JobHours { get => Get(() => new Collection<JobHours>()); set => Set(value); }
        public Collection<User> AssignedUsers { get => Get(() => new Collection<User>()); set => Set(value); }
        public Collection<OrderDetail> OrderDetails { get => Get(() => new Collection<OrderDetail>()); set => Set(value); }
    }

    [DataServiceKey("OrderDetailsId")]
    [EntitySet("OrderDetails")]
    public partial class OrderDetail
    {
        /// <summary>
        /// OrderNo is nullable on the line, although it is the required key on Order, so a line can
        /// exist without an order number.
        /// </summary>
        public int OrderDetailsId { get; set; }
        public int? Sku { get; set; }
        /// <summary>
        /// Qty is float? while UnitPrice and BuyPrice are decimal?. C# has no implicit conversion
        /// from float to decimal, so a line total needs a cast, as in (decimal?)Qty * UnitPrice,
        /// and the result is null if either side is null.
        /// </summary>
        public float? Qty { get; set; }
        public int? OrderNo { get; set; }
        public decimal? UnitPrice { get; set; }
        public string Comments { get; set; }
        public decimal? BuyPrice { get; set; }
        /// <summary>
        /// TaxRate holds a double? rate on the line itself, beside TaxId and the TaxRates
        /// navigation, and nothing here keeps it equal to TaxRates.Rate.
        /// </summary>
        public double? TaxRate { get; set; }
        public int? TaxId { get; set; }
        public string Spare { get; set; }
        public DateTime? LastModified { get; set; }
        public int? ParentId { get; set; }
        public int? ExtParentId { get; set; }
        public int? ExtOrderDetailsId { get; set; }
        /// <summary>
        /// StatusId is the number behind OrderDetailStatus. Because it is nullable, a line may have
        /// no status.
        /// </summary>
        public int? StatusId { get; set; }
        /// <summary>
        /// Of ParentId, AssemblyId and the Ext numbers, only AssemblyId has a navigation, which is
        /// Assembly.
        /// </summary>
        public int? AssemblyId { get; set; }
        public bool? AutoPurchase { get; set; }
        public int? SortOrder { get; set; }
        public Product Product { get; set; }
        public OrderDetailStatus OrderDetailStatus { get; set; }
        public Order Order { get; set; }
        /// <summary>
        /// The tax rate navigation is named TaxRates even though it holds a single TaxRate. The
        /// client maps properties to the model by name, so the name stays as it is.
        /// </summary>
        public TaxRate TaxRates { get; set; }
        public Collection<ProductsAllocatedToOrder> ProductsAllocatedToOrders { get; set; } = new Collection<ProductsAllocatedToOrder>();
        public Assembly Assembly { get; set; }
    }

    [DataServiceKey("OrderStatusId")]
    [EntitySet("OrderStatuses")]
    public partial class OrderStatus
    {
        /// <summary>
        /// System and DefaultType are non-nullable bools, and nothing here limits how many statuses
        /// are flagged DefaultType.
        /// </summary>
        public int OrderStatusId { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// OrderStatusTypeId is required, so each status belongs to exactly one OrderStatusType.
        /// </summary>
        public int OrderStatusTypeId { get; set; }
        public bool System { get; set; }
        public bool DefaultType { get; set; }
        public OrderStatusType OrderStatusType { get; set; }
        public Collection<Order> Orders { get; set; } = new Collection<Order>();
    }

    [DataServiceKey("OrderStatusTypeId")]
    [EntitySet("OrderStatusTypes")]
    public partial class OrderStatusType
    {
        public int OrderStatusTypeId { get; set; }
        public string Description { get; set; }
        public Collection<OrderStatus> OrderStatuses { get; set; } = new Collection<OrderStatus>();
    }

    [DataServiceKey("OrderTypeId")]
    [EntitySet("OrderTypes")]
    public partial class OrderType
    {
        public int OrderTypeId { get; set; }
        public string Description { get; set; }
        public Collection<Order> Orders { get; set; } = new Collection<Order>();
    }

    [DataServiceKey("OrderDetailStatusId")]
    [EntitySet("OrderDetailStatus")]
    public partial class OrderDetailStatus
    {
        public int OrderDetailStatusId { get; set; }
        public string Description { get; set; }
        public int? ItemOrder { get; set; }
        public Collection<OrderDetail> OrderDetails { get; set; } = new Collection<OrderDetail>();
    }

    [DataServiceKey("Id")]
    [EntitySet("OrderDetailStates")]
    public partial class OrderDetailState
    {
        /// <summary>
        /// OrderDetailState records a Qty for an OrderDetailId and a state type using bare numbers
        /// with no navigations. Its Qty is an int, while OrderDetail.Qty is float?.
        /// </summary>
        public int Id { get; set; }
        public int OrderDetailId { get; set; }
        public int OrderDetailStateTypeId { get; set; }
        public int Qty { get; set; }
    }

    [DataServiceKey("OrderDetailStateTypeId")]
    [EntitySet("OrderDetailStateTypes")]
    public partial class OrderDetailStateType
    {
        public int OrderDetailStateTypeId { get; set; }
        public string Description { get; set; }
    }

    [DataServiceKey("Id")]
    [EntitySet("OrderDetailStateTypeBases")]
    public partial class OrderDetailStateTypeBase
    {
        public int Id { get; set; }
        public string Description { get; set; }
    }

    [DataServiceKey("JobHoursId")]
    [EntitySet("JobHours")]
    public partial class JobHours
    {
        /// <summary>
        /// ClockOnTime and ClockOffTime are nullable. Subtracting them yields a TimeSpan? that is
        /// null if either is missing, so a clock-on at 09:00 with no clock-off gives null.
        /// </summary>
        public int JobHoursId { get; set; }
        public int? OrderNo { get; set; }
        public int? UserId { get; set; }
        public DateTime? ClockOnTime { get; set; }
        public DateTime? ClockOffTime { get; set; }
        public Order Order { get; set; }
        public User User { get; set; }
    }

    [DataServiceKey("CustomerId")]
    [EntitySet("Customers")]
    public partial class Customer : NotifyingEntity
    {
        /// <summary>
        /// CustomerId is the key, and CustomerNo is a separate nullable number. LoyaltyCard,
        /// LoyaltyPoint and PaymentAccount.InterestOrderCustomerNo refer to customers by
        /// CustomerNo, not CustomerId.
        /// </summary>
        public int CustomerId { get => Get<int>(); set => Set(value); }
        public int? CustomerNo { get => Get<int?>(); set => Set(value); }
        public string Title { get => Get<string>(); set => Set(value); }
        public string FirstName { get => Get<string>(); set => Set(value); }
        public string Surname { get => Get<string>(); set => Set(value); }
        public string Address1 { get => Get<string>(); set => Set(value); }
        public string Address2 { get => Get<string>(); set => Set(value); }
        public string Address3 { get => Get<string>(); set => Set(value); }
        public string Town { get => Get<string>(); set => Set(value); }
        public string County { get => Get<string>(); set => Set(value); }
        public string Postcode { get => Get<string>(); set => Set(value); }
        public string Country { get => Get<string>(); set => Set(value); }
        public string WorkTel { get => Get<string>(); set => Set(value); }
        public string HomeTel { get => Get<string>(); set => Set(value); }
        public string MobileTel { get => Get<string>(); set => Set(value); }
        public string OtherTel { get => Get<string>(); set => Set(value); }
        public string Fax { get => Get<string>(); set => Set(value); }
        public string Email { get => Get<string>(); set => Set(value); }
        public string Notes { get => Get<string>(); set => Set(value); }
        public bool? SubscribeToNewsletter { get => Get<bool?>(); set => Set(value); }
        public string JobTitle { get => Get<string>(); set => Set(value); }
        public string Department { get => Get<string>(); set => Set(value); }
        public string Company { get => Get<string>(); set => Set(value); }
        /// <summary>
        /// The Del-prefixed fields repeat the contact and address set, and nothing in this class
        /// copies one set into the other.
        /// </summary>
        public string DelAddress1 { get => Get<string>(); set => Set(value); }
        public string DelAddress2 { get => Get<string>(); set => Set(value); }
        public string DelAddress3 { get => Get<string>(); set => Set(value); }
        public string DelTown { get => Get<string>(); set => Set(value); }
        public string DelCounty { get => Get<string>(); set => Set(value); }
        public string DelPostcode { get => Get<string>(); set => Set(value); }
        public string DelTitle { get => Get<string>(); set => Set(value); }
        public string DelFirstname { get => Get<string>(); set => Set(value); }
        public string DelSurname { get => Get<string>(); set => Set(value); }
        public string DelJobTitle { get => Get<string>(); set => Set(value); }
        public string DelDepartment { get => Get<string>(); set => Set(value); }
        public string DelCompany { get => Get<string>(); set => Set(value); }
        public string DelTelephone { get => Get<string>(); set => Set(value); }
        public string DelEmail { get => Get<string>(); set => Set(value); }
        /// <summary>
        /// Active, TradeAccount and OnStop are bool?, so null is a third state, and a test with ==
        /// true treats null as false.
        /// </summary>
        public bool? Active { get => Get<bool?>(); set => Set(value); }
        /// <summary>
        /// DefaultPaymentTerms is an int? beside the PaymentTerm navigation, and nothing here ties
        /// it to PaymentTerm.PaymentTermsId.
        /// </summary>
        public int? DefaultPaymentTerms { get => Get<int?>(); set => Set(value); }
        public bool? TradeAccount { get => Get<bool?>(); set => Set(value); }
        /// <summary>
        /// CreditLimit is a nullable decimal, and nothing in this class checks orders against it.
        /// </summary>
        public decimal? CreditLimit { get => Get<decimal?>(); set => Set(value); }
        public int? CustomerRelationshipId { get => Get<int?>(); set => Set(value); }
        public int? CustomerTypeId { get => Get<int?>(); set => Set(value); }
        public string DelCountry { get => Get<string>(); set => Set(value); }
        public string ExtCustomerId { get => Get<string>(); set => Set(value); }
        /// <summary>
        /// The x_-prefixed fields are free strings kept beside the structured ones. x_PAYMENT_TERMS
        /// is text independent of DefaultPaymentTerms.
        /// </summary>
        public string x_CONTACT_NAME { get => Get<string>(); set => Set(value); }
        public string x_CONTACT_FAX { get => Get<string>(); set => Set(value); }
        public string x_HISTORY { get => Get<string>(); set => Set(value); }
        public string x_PAYMENT_TERMS { get => Get<string>(); set => Set(value); }
        public string x_WEB_ADDRESS { get => Get<string>(); set => Set(value); }
        public string x_CUSTOMER_NAME { get => Get<string>(); set => Set(value); }
        /// <summary>
        /// DiscountPercentage sits on the customer, separate from Order.DiscountPercentageGross,
        /// and nothing here copies one to the other.
        /// </summary>
        public decimal? DiscountPercentage { get => Get<decimal?>(); set => Set(value); }
        public bool? OnStop { get => Get<bool?>(); set => Set(value); }
        public CustomerRelationship CustomerRelationship { get => Get<CustomerRelationship>(); set => Set(value); }
        public CustomerType CustomerType { get => Get<CustomerType>(); set => Set(value); }
        public PaymentTerm PaymentTerm { get => Get<PaymentTerm>(); set => Set(value); }
        public Collection<Order> Orders { get => Get(() => new Collection<Order>()); set => Set(value); }
    }

    [DataServiceKey("CustomerRelationshipId")]
    [EntitySet("CustomerRelationships")]
    public partial class CustomerRelationship
    {
        public int CustomerRelationshipId { get; set; }
        public string Description { get; set; }
        public Collection<Customer> Customers { get; set; } = new Collection<Customer>();
    }

    [DataServiceKey("CustomerTypeId")]
    [EntitySet("CustomerTypes")]
    public partial class CustomerType
    {
        public int CustomerTypeId { get; set; }
        public string Description { get; set; }
        public Collection<Customer> Customers { get; set; } = new Collection<Customer>();
    }

    [DataServiceKey("LoyaltyCardNo")]
    [EntitySet("LoyaltyCards")]
    public partial class LoyaltyCard
    {
        /// <summary>
        /// LoyaltyCardNo is a string key, so card numbers compare as text, and "007" and "7" are
        /// different keys.
        /// </summary>
        public string LoyaltyCardNo { get; set; }
        public DateTime DateIssued { get; set; }
        /// <summary>
        /// CustomerNo is a required int here, although Customer.CustomerNo is nullable.
        /// </summary>
        public int CustomerNo { get; set; }
    }

    [DataServiceKey("LoyaltyPointsId")]
    [EntitySet("LoyaltyPoints")]
    public partial class LoyaltyPoint
    {
        public int LoyaltyPointsId { get; set; }
        public int CustomerNo { get; set; }
        /// <summary>
        /// Points and Redeemed are doubles, unlike the decimal LoyaltyPointsUsed on Order, so
        /// combining them needs an explicit cast.
        /// </summary>
        public double Points { get; set; }
        public double Redeemed { get; set; }
        /// <summary>
        /// Both dates are non-nullable, and nothing here checks that ExpiryDate falls after
        /// CreationDate.
        /// </summary>
        public DateTime CreationDate { get; set; }
        public DateTime ExpiryDate { get; set; }
    }
}
