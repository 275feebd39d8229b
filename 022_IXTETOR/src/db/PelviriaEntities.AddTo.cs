/*
 * Gives the PelviriaEntities context one AddTo helper per entity set, each passing the entity and
 * its set name to the base AddObject, plus GetProduct, a query helper that needs System.Linq. The
 * set name string is the only link between a helper and its set, so it has to match the EntitySet
 * attribute on the entity type, the same attribute GeneratedEdmModel uses to pick the model's
 * types. A misspelt name compiles without complaint. Each helper does nothing beyond that one
 * call.
 */
using System.Linq;

namespace IXTETOR.db
{
    public partial class PelviriaEntities
    {
        /// <summary>
        /// Like every helper here, it takes one typed argument, so passing the wrong entity type
        /// fails at compile time, while the set name is only a string literal that the compiler
        /// cannot check.
        /// </summary>
        public void AddToBlobTransfers(BlobTransfer blobTransfer) => base.AddObject("BlobTransfers", blobTransfer);
        /// <summary>
        /// "Computers" matches EntitySet("Computers") on Computer; renaming either side alone
        /// breaks the match.
        /// </summary>
        public void AddToComputers(Computer computer) => base.AddObject("Computers", computer);
        public void AddToCustomerTypes(CustomerType customerType) => base.AddObject("CustomerTypes", customerType);
        public void AddToCustomers(Customer customer) => base.AddObject("Customers", customer);
        public void AddToEcommerceQueueItems(EcommerceQueueItem ecommerceQueueItem) => base.AddObject("EcommerceQueueItems", ecommerceQueueItem);
        public void AddToEcommerceQueues(EcommerceQueue ecommerceQueue) => base.AddObject("EcommerceQueues", ecommerceQueue);
        public void AddToEmailQueues(EmailQueue emailQueue) => base.AddObject("EmailQueues", emailQueue);
        /// <summary>
        /// "Histories" is the set named on History, so the string is not the type name with a plain
        /// "s" added.
        /// </summary>
        public void AddToHistories(History history) => base.AddObject("Histories", history);
        public void AddToInstalments(Instalment instalment) => base.AddObject("Instalments", instalment);
        /// <summary>
        /// Here the type and its set share the name JobHours, another case where the set name
        /// cannot be derived from the type name and must be copied from the attribute.
        /// </summary>
        public void AddToJobHours(JobHours jobHours) => base.AddObject("JobHours", jobHours);
        public void AddToKnowledgebaseArticles(KnowledgebaseArticle knowledgebaseArticle) => base.AddObject("KnowledgebaseArticles", knowledgebaseArticle);
        /// <summary>
        /// The irregular plural "KnowledgebaseCategories" is the name given by the EntitySet
        /// attribute on KnowledgebaseCategory.
        /// </summary>
        public void AddToKnowledgebaseCategories(KnowledgebaseCategory knowledgebaseCategory) => base.AddObject("KnowledgebaseCategories", knowledgebaseCategory);
        public void AddToListViewUsersColumns(ListViewUsersColumn listViewUsersColumn) => base.AddObject("ListViewUsersColumns", listViewUsersColumn);
        public void AddToLoyaltyCards(LoyaltyCard loyaltyCard) => base.AddObject("LoyaltyCards", loyaltyCard);
        public void AddToLoyaltyPoints(LoyaltyPoint loyaltyPoint) => base.AddObject("LoyaltyPoints", loyaltyPoint);
        public void AddToOrderDetailStates(OrderDetailState orderDetailState) => base.AddObject("OrderDetailStates", orderDetailState);
        public void AddToOrderDetails(OrderDetail orderDetail) => base.AddObject("OrderDetails", orderDetail);
        public void AddToOrderStatuses(OrderStatus orderStatus) => base.AddObject("OrderStatuses", orderStatus);
        public void AddToOrderTypes(OrderType orderType) => base.AddObject("OrderTypes", orderType);
        public void AddToOrders(Order order) => base.AddObject("Orders", order);
        public void AddToPaymentAccounts(PaymentAccount paymentAccount) => base.AddObject("PaymentAccounts", paymentAccount);
        public void AddToPaymentPlans(PaymentPlan paymentPlan) => base.AddObject("PaymentPlans", paymentPlan);
        public void AddToPaymentTerms(PaymentTerm paymentTerm) => base.AddObject("PaymentTerms", paymentTerm);
        public void AddToPaymentTransfers(PaymentTransfer paymentTransfer) => base.AddObject("PaymentTransfers", paymentTransfer);
        public void AddToPayments(Payment payment) => base.AddObject("Payments", payment);
        /// <summary>
        /// Adds the task row only; its TaskScheduleDays, TaskScheduleMonths and TaskScheduleWeeks
        /// rows are separate entities, each passed to its own helper below.
        /// </summary>
        public void AddToPelviriaTasks(PelviriaTask pelviriaTask) => base.AddObject("PelviriaTasks", pelviriaTask);
        /// <summary>
        /// An entity built by Permission.CreatePermission can be passed here directly; this helper
        /// does not link it to a PermissionCategory or to any User.
        /// </summary>
        public void AddToPermissions(Permission permission) => base.AddObject("Permissions", permission);
        public void AddToProductCommodityCodes(ProductCommodityCode productCommodityCode) => base.AddObject("ProductCommodityCodes", productCommodityCode);
        public void AddToProductConditions(ProductCondition productCondition) => base.AddObject("ProductConditions", productCondition);
        public void AddToProductImportMappings(ProductImportMapping productImportMapping) => base.AddObject("ProductImportMappings", productImportMapping);
        public void AddToProductImporterSettings(ProductImporterSetting productImporterSetting) => base.AddObject("ProductImporterSettings", productImporterSetting);
        public void AddToProductInfo(ProductInfo productInfo) => base.AddObject("ProductInfo", productInfo);
        public void AddToProductInfoImages(ProductInfoImage productInfoImage) => base.AddObject("ProductInfoImages", productInfoImage);
        public void AddToProductLocations(ProductLocation productLocation) => base.AddObject("ProductLocations", productLocation);
        public void AddToProductsAllocatedToOrders(ProductsAllocatedToOrder productsAllocatedToOrder) => base.AddObject("ProductsAllocatedToOrders", productsAllocatedToOrder);
        public void AddToPurchaseDetails(PurchaseDetail purchaseDetail) => base.AddObject("PurchaseDetails", purchaseDetail);
        public void AddToPurchaseInternalNotes(PurchaseInternalNote purchaseInternalNote) => base.AddObject("PurchaseInternalNotes", purchaseInternalNote);
        public void AddToPurchaseTypes(PurchaseType purchaseType) => base.AddObject("PurchaseTypes", purchaseType);
        public void AddToPurchases(Purchase purchase) => base.AddObject("Purchases", purchase);
        public void AddToReconciliations(Reconciliation reconciliation) => base.AddObject("Reconciliations", reconciliation);
        public void AddToReportSections(ReportSection reportSection) => base.AddObject("ReportSections", reportSection);
        public void AddToReports(Report report) => base.AddObject("Reports", report);
        public void AddToReportsMenus(ReportsMenu reportsMenu) => base.AddObject("ReportsMenus", reportsMenu);
        public void AddToReportsPOSWhatToPrints(ReportsPOSWhatToPrint reportsPOSWhatToPrint) => base.AddObject("ReportsPOSWhatToPrints", reportsPOSWhatToPrint);
        public void AddToSuppliers(Supplier supplier) => base.AddObject("Suppliers", supplier);
        /// <summary>
        /// The three schedule helpers only pass the row on; nothing in them adds the row to its
        /// task's collection or sets its Task navigation, so TaskId is the row's only link to the
        /// task.
        /// </summary>
        public void AddToTaskScheduleDays(TaskScheduleDay taskScheduleDay) => base.AddObject("TaskScheduleDays", taskScheduleDay);
        public void AddToTaskScheduleMonths(TaskScheduleMonth taskScheduleMonth) => base.AddObject("TaskScheduleMonths", taskScheduleMonth);
        public void AddToTaskScheduleWeeks(TaskScheduleWeek taskScheduleWeek) => base.AddObject("TaskScheduleWeeks", taskScheduleWeek);
        public void AddToTaxRates(TaxRate taxRate) => base.AddObject("TaxRates", taxRate);
        public void AddToTillPaymentAccountRoutings(TillPaymentAccountRouting tillPaymentAccountRouting) => base.AddObject("TillPaymentAccountRoutings", tillPaymentAccountRouting);
        /// <summary>
        /// "UserSettings" matches EntitySet("UserSettings") on UserSetting, whose only link to a
        /// user is its plain UserId.
        /// </summary>
        public void AddToUserSettings(UserSetting userSetting) => base.AddObject("UserSettings", userSetting);
        public void AddToUsers(User user) => base.AddObject("Users", user);
        /// <summary>
        /// The type, the set and the method suffix share the single name UsersDialoguesDoNotPrompt,
        /// as the type's EntitySet attribute shows.
        /// </summary>
        public void AddToUsersDialoguesDoNotPrompt(UsersDialoguesDoNotPrompt usersDialoguesDoNotPrompt) => base.AddObject("UsersDialoguesDoNotPrompt", usersDialoguesDoNotPrompt);
        public void AddToVatAdjustments(VatAdjustment vatAdjustment) => base.AddObject("VatAdjustments", vatAdjustment);
        public void AddToVatReturns(VatReturn vatReturn) => base.AddObject("VatReturns", vatReturn);

        /// <summary>The product of this SKU, or null.</summary>
        public Product GetProduct(int sku) => Products.Where(p => p.SKU == sku).FirstOrDefault();
    }
}
