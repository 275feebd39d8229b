/*
 * Entity Framework context for the application database, exposing one DbSet per mapped table and
 * wrapping SaveChanges so a save that succeeds is announced to the queue manager. Before saving it
 * records the entity set name, key and state of each tracked entry except EcommerceQueue and
 * EcommerceQueueItem rows; after the save it fills in the keys that inserted rows only get from
 * the database; then it hands each record to Program.QueueManager. The two private lists are
 * rebuilt on each save and matched by position, so capture, base save, key refresh and
 * notification must run in that order.
 */
using static RenvaTra.Queues.QueueEngine;
using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Linq;

namespace RenvaTra
{
    public partial class PelviriaEntities : DbContext
    {
        /// <summary>List to hold the list of entities involved in the change - taken after saving, so the KeyValue of new entity is known.</summary>
        private List<QueueNotificationData> EntityChangeList;

        /// <summary>Tracked entity objects, in the same order as EntityChangeList, so each entry can be matched to its entity after saving.</summary>
        private List<object> EntityChangeObjects;

        /// <summary>
        /// The name= form makes Entity Framework read the connection string of that name from the
        /// application configuration file, and fail if it is not there.
        /// </summary>
        public PelviriaEntities()
            : base("name=PelviriaEntities")
        {
        }

        protected override void OnModelCreating(DbModelBuilder modelBuilder)
        {
            // Throwing here means the model must come from the mapping referenced by the
            // connection string; if Entity Framework ever tries to build it by code-first
            // convention, the context fails at first use instead of inventing a schema.
            throw new System.Data.Entity.Infrastructure.UnintentionalCodeFirstException();
        }

        public DbSet<Product> Products { get; set; }
        public DbSet<ProductCategory> ProductCategories { get; set; }
        public DbSet<ProductSubcategory> ProductSubcategories { get; set; }
        public DbSet<Config> Config { get; set; }
        public DbSet<Manufacturer> Manufacturers { get; set; }
        public DbSet<ProductType> ProductTypes { get; set; }
        public DbSet<KnowledgebaseCategory> KnowledgebaseCategories { get; set; }
        public DbSet<KnowledgebaseArticle> KnowledgebaseArticles { get; set; }
        public DbSet<PermissionCategory> PermissionCategories { get; set; }
        public DbSet<Permission> Permissions { get; set; }
        public DbSet<User> Users { get; set; }
        public DbSet<UsersDialoguesDoNotPrompt> UsersDialoguesDoNotPrompt { get; set; }
        public DbSet<Purchase> Purchases { get; set; }
        public DbSet<Supplier> Suppliers { get; set; }
        public DbSet<PaymentTerm> PaymentTerms { get; set; }
        public DbSet<PurchaseDetail> PurchaseDetails { get; set; }
        public DbSet<PurchaseInternalNote> PurchaseInternalNotes { get; set; }
        public DbSet<PurchaseStatus> PurchaseStatuses { get; set; }
        public DbSet<PurchaseType> PurchaseTypes { get; set; }
        public DbSet<ProductInfo> ProductInfo { get; set; }
        public DbSet<ProductLocation> ProductLocations { get; set; }
        public DbSet<ProductsAllocatedToOrder> ProductsAllocatedToOrders { get; set; }
        public DbSet<TaxRate> TaxRates { get; set; }
        public DbSet<OrderStatus> OrderStatuses { get; set; }
        public DbSet<OrderDetailStatus> OrderDetailStatus { get; set; }
        public DbSet<Order> Orders { get; set; }
        public DbSet<OrderStatusType> OrderStatusTypes { get; set; }
        public DbSet<OrderType> OrderTypes { get; set; }
        public DbSet<DataType> DataTypes { get; set; }
        public DbSet<ReportElement> ReportElements { get; set; }
        public DbSet<ReportElementType> ReportElementTypes { get; set; }
        public DbSet<ReportFormatString> ReportFormatStrings { get; set; }
        public DbSet<ReportMergeField> ReportMergeFields { get; set; }
        public DbSet<Report> Reports { get; set; }
        public DbSet<ReportsComputersPrinter> ReportsComputersPrinters { get; set; }
        public DbSet<ReportSection> ReportSections { get; set; }
        public DbSet<ReportSectionType> ReportSectionTypes { get; set; }
        public DbSet<ReportsMenu> ReportsMenus { get; set; }
        public DbSet<ReportType> ReportTypes { get; set; }
        public DbSet<ListViewColumn> ListViewColumns { get; set; }
        public DbSet<ListView> ListViews { get; set; }
        public DbSet<ListViewUsersColumn> ListViewUsersColumns { get; set; }
        public DbSet<CustomerRelationship> CustomerRelationships { get; set; }
        public DbSet<Customer> Customers { get; set; }
        public DbSet<CustomerType> CustomerTypes { get; set; }
        public DbSet<PaymentAccountAccountantType> PaymentAccountAccountantTypes { get; set; }
        public DbSet<PaymentAccountHumanType> PaymentAccountHumanTypes { get; set; }
        public DbSet<PaymentAccount> PaymentAccounts { get; set; }
        public DbSet<PaymentMethod> PaymentMethods { get; set; }
        public DbSet<PaymentMethodType> PaymentMethodTypes { get; set; }
        public DbSet<Payment> Payments { get; set; }
        public DbSet<PaymentTransfer> PaymentTransfers { get; set; }
        public DbSet<PaymentType> PaymentTypes { get; set; }
        public DbSet<Backup> Backups { get; set; }
        public DbSet<BackupTypesLookup> BackupTypesLookups { get; set; }
        public DbSet<Computer> Computers { get; set; }
        public DbSet<Country> Countries { get; set; }
        public DbSet<History> Histories { get; set; }
        public DbSet<HistoryEventTypesLookup> HistoryEventTypesLookups { get; set; }
        public DbSet<JobHours> JobHours { get; set; }
        public DbSet<Licence> Licences { get; set; }
        public DbSet<TillPaymentAccountRouting> TillPaymentAccountRoutings { get; set; }
        public DbSet<Version> Versions { get; set; }
        public DbSet<TextAlignType> TextAlignTypes { get; set; }
        public DbSet<PelviriaTask> PelviriaTasks { get; set; }
        public DbSet<TaskScheduleDay> TaskScheduleDays { get; set; }
        public DbSet<TaskScheduleMonth> TaskScheduleMonths { get; set; }
        public DbSet<TaskScheduleTypesLookup> TaskScheduleTypesLookups { get; set; }
        public DbSet<TaskScheduleWeek> TaskScheduleWeeks { get; set; }
        public DbSet<TaskTypesLookup> TaskTypesLookups { get; set; }
        public DbSet<ProductImporterSetting> ProductImporterSettings { get; set; }
        public DbSet<ProductImportMapping> ProductImportMappings { get; set; }
        public DbSet<ReportsPOSWhatToPrint> ReportsPOSWhatToPrints { get; set; }
        public DbSet<LoyaltyCard> LoyaltyCards { get; set; }
        public DbSet<Menu> Menus { get; set; }
        public DbSet<ProductCategoryType> ProductCategoryTypes { get; set; }
        public DbSet<EcommerceQueue> EcommerceQueues { get; set; }
        public DbSet<EcommerceQueueItem> EcommerceQueueItems { get; set; }
        public DbSet<EcommerceEntityName> EcommerceEntityNames { get; set; }
        public DbSet<LoyaltyPoint> LoyaltyPoints { get; set; }
        public DbSet<OrderDetail> OrderDetails { get; set; }
        public DbSet<EmailQueue> EmailQueues { get; set; }
        public DbSet<ProductCondition> ProductConditions { get; set; }
        public DbSet<ProductInfoImage> ProductInfoImages { get; set; }
        public DbSet<BlobTransfer> BlobTransfers { get; set; }
        public DbSet<Reconciliation> Reconciliations { get; set; }
        public DbSet<Instalment> Instalments { get; set; }
        public DbSet<PaymentPlan> PaymentPlans { get; set; }
        public DbSet<VatReturn> VatReturns { get; set; }
        public DbSet<VatScheme> VatSchemes { get; set; }
        public DbSet<CreditControlAction> CreditControlActions { get; set; }
        public DbSet<ColumnAggregationMethod> ColumnAggregationMethods { get; set; }
        public DbSet<View> Views { get; set; }
        public DbSet<UserSetting> UserSettings { get; set; }
        public DbSet<ProductCommodityCode> ProductCommodityCodes { get; set; }
        public DbSet<Assembly> Assemblies { get; set; }
        public DbSet<AssembliesComponent> AssembliesComponents { get; set; }
        public DbSet<PurchaseDetailDetail> PurchaseDetailDetails { get; set; }
        public DbSet<VatAdjustment> VatAdjustments { get; set; }
        public DbSet<OrderDetailState> OrderDetailStates { get; set; }
        public DbSet<OrderDetailStateType> OrderDetailStateTypes { get; set; }
        public DbSet<OrderDetailStateTypeBase> OrderDetailStateTypeBases { get; set; }

        /// <summary>Override of SaveChanges to create a list of entities involved in the transaction and then pass that to the queue manager for processing through ecommerce queues.</summary>
        /// <returns></returns>
        public override int SaveChanges()
        {
            // An exception from the save is logged and rethrown as its innermost exception, so
            // callers see the underlying error rather than Entity Framework's wrapper; the three
            // helper steps catch and log their own failures and never reach this handler.
            try
            {
                // Capture has to happen before saving, because afterwards added and modified
                // entries become Unchanged and deleted entries leave the tracker, so their
                // original states would be lost.
                CreateChangedEntityList();

                int RetVal = base.SaveChanges();

                // Inserted rows get database-generated keys only during the save, so this second
                // pass replaces the null keys captured for Added entries.
                RefreshChangedEntityListKeys();

                // Notification is reached only when base.SaveChanges returned, so a save that
                // threw is never reported to the queue manager.
                NotifyQueueManager();

                return RetVal;
            }
            catch (Exception ex)
            {
                // The full exception is logged first, because only its innermost exception is
                // passed on to the caller.
                string ExMessage = IXTETOR.Exceptions.ToString(ex);

                Log.WriteLine("SaveChanges() EXCEPTION: " + ExMessage);

                throw (IXTETOR.Exceptions.InnerMostException(ex));
            }
        }

        /// <summary>Create a list of entities involved in the transaction so we can notify the queue manager in base.SaveChanges()</summary>
        private void CreateChangedEntityList()
        {
            try
            {
                // Both lists are replaced on each call, so a save reports only its own changes,
                // and they grow in step: index i in EntityChangeList describes the object at index
                // i in EntityChangeObjects.
                EntityChangeList = new List<QueueNotificationData>();
                EntityChangeObjects = new List<object>();

                // Entries() runs DetectChanges by default and returns every tracked entry,
                // unchanged ones included, so rows merely loaded by this context are reported too,
                // with State Unchanged.
                if (ChangeTracker.Entries().Count() > 0)
                {
                    foreach (System.Data.Entity.Infrastructure.DbEntityEntry ent in ChangeTracker.Entries())
                    {
                        // Queue entities are skipped, so saving queue rows does not itself produce
                        // more queue notifications.
                        if ((ent.Entity is EcommerceQueue == false)
                        && (ent.Entity is EcommerceQueueItem == false))
                        {
                            //Note: Can't get the key value for an inserted entity until after the insert has happened
                            EntityChangeList.Add(new QueueNotificationData() { EntityName = GetEntityName(this, ent), KeyValue = GetEntityKey(this, ent), State = ent.State });
                            // The entity object is kept alongside so the refresh pass can find
                            // this record by reference, because deleted entries drop out of the
                            // tracker and the entry sequence no longer lines up by position.
                            EntityChangeObjects.Add(ent.Entity);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // A failure here is only logged; the lists keep whatever was added before it, and
                // the save still goes ahead with fewer or no notifications.
                string ExMessage = IXTETOR.Exceptions.ToString(ex);

                Log.WriteLine("CreateChangedEntityList() - Processing change list - EXCEPTION: " + ExMessage);
            }
        }

        /// <summary>After the entity has been saved, inserted entries will now have a key, so refresh the list contents</summary>
        private void RefreshChangedEntityListKeys()
        {
            try
            {
                // This walk sees the tracker after the save, where deleted entries are gone and
                // the rest are Unchanged, which is why the state tested below is the one captured
                // beforehand.
                if (ChangeTracker.Entries().Count() > 0)
                {
                    foreach (System.Data.Entity.Infrastructure.DbEntityEntry ent in ChangeTracker.Entries())
                    {
                        if ((ent.Entity is EcommerceQueue == false)
                        && (ent.Entity is EcommerceQueueItem == false))
                        {
                            // The match is by the entity object itself, so each captured entry is
                            // updated from its own entity.
                            int Idx = EntityChangeObjects.FindIndex(o => ReferenceEquals(o, ent.Entity));
                            // FindIndex gives -1 for an entity that was not captured before the
                            // save, and such an entry is passed over.
                            QueueNotificationData QNLD = Idx >= 0 ? EntityChangeList[Idx] : null;

                            // Only records captured as Added need a new key; modified and
                            // unchanged rows already had theirs, and deleted rows no longer appear
                            // in this loop.
                            if (QNLD != null && QNLD.State == EntityState.Added)
                            {
                                // For an inserted Order the captured key was null and now reads,
                                // say, "1057" from the generated OrderNo.
                                QNLD.KeyValue = GetEntityKey(this, ent);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // As with capture, a failure is only logged; records not yet refreshed keep a null
                // key and are still sent to the queue manager.
                string ExMessage = IXTETOR.Exceptions.ToString(ex);

                Log.WriteLine("RefreshChangedEntityListKeys() - Processing change list - EXCEPTION: " + ExMessage);
            }
        }

        /// <summary>Notify the queue manager inside the service to start processing the queue</summary>
        private void NotifyQueueManager()
        {
            try
            {
                // EntityChangeList is set at the start of CreateChangedEntityList, which
                // SaveChanges always calls first, so it is not null here even when that method's
                // loop failed.
                if (EntityChangeList.Count() > 0)
                {
                    foreach (QueueNotificationData QNLD in EntityChangeList)
                    {
                        // When Program.QueueManager is null each record is dropped without notice;
                        // the check is repeated for every record.
                        if (Program.QueueManager != null)
                        {
                            Program.QueueManager.AddEntityToQueues(QNLD);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // If AddEntityToQueues throws, the remaining records of this save are not sent and
                // the error is only logged; SaveChanges still returns normally.
                string ExMessage = IXTETOR.Exceptions.ToString(ex);

                Log.WriteLine("NotifyQueueManager() - Processing change list - EXCEPTION: " + ExMessage);
            }
        }

        /// <summary>Get the name of the entity from the current DbContext and DbEntityEntry</summary>
        /// <param name="ctx"></param>
        /// <param name="ent"></param>
        /// <returns></returns>
        private string GetEntityName(PelviriaEntities ctx, System.Data.Entity.Infrastructure.DbEntityEntry ent)
        {
            // The cast to IObjectContextAdapter reaches the underlying ObjectContext, whose
            // ObjectStateManager holds the entity-set and key metadata that DbEntityEntry does not
            // expose.
            System.Data.Entity.Core.Objects.ObjectContext objectContext = ((System.Data.Entity.Infrastructure.IObjectContextAdapter)ctx).ObjectContext;

            // This is the name of the entity set the object belongs to in the model, not its CLR
            // type name, and it is read before the save so deleted entities still resolve.
            return objectContext.ObjectStateManager.GetObjectStateEntry(ent.Entity).EntitySet.Name;
        }

        /// <summary>Get the key value of the entity from the current DbContext and DbEntityEntry</summary>
        /// <param name="ctx"></param>
        /// <param name="ent"></param>
        /// <returns></returns>
        private string GetEntityKey(PelviriaEntities ctx, System.Data.Entity.Infrastructure.DbEntityEntry ent)
        {
            System.Data.Entity.Core.Objects.ObjectContext objectContext = ((System.Data.Entity.Infrastructure.IObjectContextAdapter)ctx).ObjectContext;

            // An Added entity that is not yet saved has a temporary key whose EntityKeyValues is
            // null, so this returns null until RefreshChangedEntityListKeys asks again after the
            // save.
            if (objectContext.ObjectStateManager.GetObjectStateEntry(ent.Entity).EntityKey.EntityKeyValues != null)
            {
                // Only the first key member is returned, as a string: a single-column key such as
                // OrderNo 42 gives "42", and a composite key is reduced to its first component.
                return objectContext.ObjectStateManager.GetObjectStateEntry(ent.Entity).EntityKey.EntityKeyValues[0].Value.ToString();
            }

            return null;
        }
    }
}
