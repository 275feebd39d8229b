// Client entity types of the data service model PelviriaModel: configuration, computers, users and permissions, history, knowledgebase, tasks, queues and lookups.
using System;
using System.Collections.ObjectModel;
using System.Data.Services.Common;

namespace IXTETOR.db
{
    [DataServiceKey("ConfigId")]
    [EntitySet("Config")]
    public partial class Config
    {
        /// <summary>
        /// Config rows are identified by ConfigId alone, per the DataServiceKey; Mnemonic is an
        /// ordinary property, so nothing in this class stops two rows sharing one, and Value is
        /// held as text that readers must convert themselves.
        /// </summary>
        public int ConfigId { get; set; }
        public string Mnemonic { get; set; }
        public string Description { get; set; }
        public string Value { get; set; }
    }

    [DataServiceKey("ComputerId")]
    [EntitySet("Computers")]
    public partial class Computer
    {
        public int ComputerId { get; set; }
        public string ComputerName { get; set; }
        public string Description { get; set; }
        public string LicenseKey { get; set; }
        /// <summary>
        /// IsTill and Active are bool?, so each has three states: a test such as IsTill == true
        /// treats null the same as false, while IsTill.Value throws InvalidOperationException on
        /// null.
        /// </summary>
        public bool? IsTill { get; set; }
        /// <summary>
        /// Each till account appears twice, as a nullable id here and as the PaymentAccount
        /// navigation below; both are plain auto-properties, so setting one never updates the other
        /// and the caller has to keep them in step.
        /// </summary>
        public int? TillDestinationAccountId { get; set; }
        public int? TillFloatAccountId { get; set; }
        public DateTime? TillLastCashedUpDate { get; set; }
        public string PostcodeLookupPIN { get; set; }
        public bool? Active { get; set; }
        public PaymentAccount TillFloatAccount { get; set; }
        public PaymentAccount TillDestinationAccount { get; set; }
        /// <summary>
        /// The collection properties start as empty collections on every new Computer, so a fresh
        /// instance can be enumerated without a null check, but their setters accept any value,
        /// null included.
        /// </summary>
        public Collection<ReportsComputersPrinter> ReportsComputersPrinters { get; set; } = new Collection<ReportsComputersPrinter>();
        public Collection<TillPaymentAccountRouting> TillPaymentAccountRoutings { get; set; } = new Collection<TillPaymentAccountRouting>();
    }

    [DataServiceKey("CountryId")]
    [EntitySet("Countries")]
    public partial class Country
    {
        public int CountryId { get; set; }
        public string CountryName { get; set; }
        public string ISO3166Code { get; set; }
        /// <summary>
        /// Unlike Computer.Active, Country.Active is a plain bool, so a new Country starts with
        /// Active false and DeliveryRegionId 0 until they are set.
        /// </summary>
        public int DeliveryRegionId { get; set; }
        public bool Active { get; set; }
        public string CurrencyDescription { get; set; }
        public string ISO4217Code { get; set; }
        public string CurrencyUnicodeSymbol { get; set; }
        public string CurrencyWindows1252Symbol { get; set; }
        public string TaxName { get; set; }
    }

    [DataServiceKey("HistoryId")]
    [EntitySet("Histories")]
    public partial class History
    {
        public int HistoryId { get; set; }
        /// <summary>
        /// DateTime and EventTypeId are required values, while every other id below is int? and may
        /// be null on its own; this part declares no navigation properties, so related rows are
        /// reached by querying with these ids.
        /// </summary>
        public DateTime DateTime { get; set; }
        public int? UserId { get; set; }
        public int EventTypeId { get; set; }
        public string Description { get; set; }
        public int? OrderNo { get; set; }
        public int? ConfigId { get; set; }
        public int? CustomerId { get; set; }
        public int? ItemTypeId { get; set; }
        public int? StockId { get; set; }
        public int? JobHoursId { get; set; }
        public int? ManuId { get; set; }
        public int? OrderElementId { get; set; }
        public int? OrderPaymentsId { get; set; }
        public int? PermissionsId { get; set; }
        public int? SubItemTypeId { get; set; }
        public int? TaxId { get; set; }
        public int? KnowledgeBaseCategoryId { get; set; }
        public int? KnowledgeBaseId { get; set; }
        public int? SupplierId { get; set; }
    }

    [DataServiceKey("HistoryEventTypeId")]
    [EntitySet("HistoryEventTypesLookups")]
    public partial class HistoryEventTypesLookup
    {
        public int HistoryEventTypeId { get; set; }
        public string HistoryEventType { get; set; }
    }

    [DataServiceKey("MAC")]
    [EntitySet("Licences")]
    public partial class Licence
    {
        /// <summary>
        /// Licence is keyed by the MAC string rather than an int, so each distinct MAC value is a
        /// separate entity in the Licences set.
        /// </summary>
        public string MAC { get; set; }
        public string String { get; set; }
    }

    [DataServiceKey("SchemaVersion")]
    [EntitySet("Versions")]
    public partial class Version
    {
        /// <summary>
        /// Inside namespace IXTETOR.db the simple name Version binds to this class ahead of
        /// System.Version imported by using System, so code here that means the framework type has
        /// to qualify it; rows are keyed by the SchemaVersion string.
        /// </summary>
        public string SchemaVersion { get; set; }
        public string AppVersion { get; set; }
    }

    [DataServiceKey("UserId")]
    [EntitySet("Users")]
    public partial class User
    {
        /// <summary>
        /// Active, ReceiveAllInternalNotes and AllowPelviriaCloudAccess are bool?, so readers must
        /// handle null separately from false.
        /// </summary>
        public int UserId { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public bool? Active { get; set; }
        public DateTime? LastLogon { get; set; }
        public string Email { get; set; }
        public bool? ReceiveAllInternalNotes { get; set; }
        public string PelviriaCloudEmailAddress { get; set; }
        public bool? AllowPelviriaCloudAccess { get; set; }
        public string PelviriaCloudPassword { get; set; }
        public Collection<UsersDialoguesDoNotPrompt> UsersDialoguesDoNotPrompt { get; set; } = new Collection<UsersDialoguesDoNotPrompt>();
        /// <summary>
        /// User.Permissions pairs with Permission.Users; neither class declares a scalar id of the
        /// other, so in these types the link between a user and a permission is expressed only
        /// through these two collections.
        /// </summary>
        public Collection<Permission> Permissions { get; set; } = new Collection<Permission>();
        public Collection<Purchase> AssignedPurchases { get; set; } = new Collection<Purchase>();
        /// <summary>
        /// RaisedOrders and AssignedOrders are two distinct navigations of the same Order type, so
        /// one order can appear in both; all seven collections start empty on a new User.
        /// </summary>
        public Collection<Order> RaisedOrders { get; set; } = new Collection<Order>();
        public Collection<ListViewUsersColumn> ListViewUsersColumns { get; set; } = new Collection<ListViewUsersColumn>();
        public Collection<JobHours> JobHours { get; set; } = new Collection<JobHours>();
        public Collection<Order> AssignedOrders { get; set; } = new Collection<Order>();
    }

    [DataServiceKey("UserId", "DialogueId")]
    [EntitySet("UsersDialoguesDoNotPrompt")]
    public partial class UsersDialoguesDoNotPrompt
    {
        /// <summary>
        /// UserId and DialogueId together form the key, so one user can hold several rows, one per
        /// DialogueId, and a DialogueId may recur across users; only a repeated pair is a
        /// duplicate.
        /// </summary>
        public int UserId { get; set; }
        public string DialogueId { get; set; }
        public User User { get; set; }
        /// <summary>
        /// The factory fills only the two key parts; User stays null, so the navigation has to be
        /// set or loaded separately.
        /// </summary>
        public static UsersDialoguesDoNotPrompt CreateUsersDialoguesDoNotPrompt(int userId, string dialogueId) => new UsersDialoguesDoNotPrompt { UserId = userId, DialogueId = dialogueId };
    }

    [DataServiceKey("Id")]
    [EntitySet("UserSettings")]
    public partial class UserSetting
    {
        /// <summary>
        /// UserSetting has its own Id key and carries UserId only as a plain int with no User
        /// navigation, so nothing in this type ties the setting to an existing user.
        /// </summary>
        public int Id { get; set; }
        public int UserId { get; set; }
        public string PropertyName { get; set; }
        public string Value { get; set; }
    }

    [DataServiceKey("PermissionId")]
    [EntitySet("Permissions")]
    public partial class Permission
    {
        public int PermissionId { get; set; }
        public string Mnemonic { get; set; }
        public string Description { get; set; }
        public int CategoryId { get; set; }
        public PermissionCategory PermissionCategory { get; set; }
        public Collection<User> Users { get; set; } = new Collection<User>();
        /// <summary>
        /// The object initializer runs after the field initializers, so the result has the four
        /// given values, an empty Users collection and a null PermissionCategory; nothing here
        /// keeps CategoryId in step with PermissionCategory.
        /// </summary>
        public static Permission CreatePermission(int permissionId, string mnemonic, string description, int categoryId) => new Permission { PermissionId = permissionId, Mnemonic = mnemonic, Description = description, CategoryId = categoryId };
    }

    [DataServiceKey("CategoryId")]
    [EntitySet("PermissionCategories")]
    public partial class PermissionCategory
    {
        /// <summary>
        /// PermissionCategory and KnowledgebaseCategory both use a property named CategoryId as
        /// their key, but they sit in different entity sets, so equal numbers in the two refer to
        /// unrelated rows.
        /// </summary>
        public int CategoryId { get; set; }
        public string Description { get; set; }
        public Collection<Permission> Permissions { get; set; } = new Collection<Permission>();
    }

    [DataServiceKey("CategoryId")]
    [EntitySet("KnowledgebaseCategories")]
    public partial class KnowledgebaseCategory
    {
        public int CategoryId { get; set; }
        public string Description { get; set; }
        public Collection<KnowledgebaseArticle> Articles { get; set; } = new Collection<KnowledgebaseArticle>();
    }

    [DataServiceKey("ArticleId")]
    [EntitySet("KnowledgebaseArticles")]
    public partial class KnowledgebaseArticle
    {
        /// <summary>
        /// CreatedBy is a string rather than a user id, both dates are nullable so an article may
        /// carry neither, and Private is a plain bool that is false on a new article.
        /// </summary>
        public int ArticleId { get; set; }
        public int CategoryId { get; set; }
        public string Title { get; set; }
        public string Keywords { get; set; }
        public string Content { get; set; }
        public bool Private { get; set; }
        public string CreatedBy { get; set; }
        public DateTime? DateCreated { get; set; }
        public DateTime? DateLastModified { get; set; }
        public KnowledgebaseCategory KnowledgebaseCategory { get; set; }
    }

    [DataServiceKey("BackupId")]
    [EntitySet("Backups")]
    public partial class Backup
    {
        /// <summary>
        /// Only the key is declared in this part of Backup.
        /// </summary>
        public int BackupId { get; set; }
    }

    [DataServiceKey("BackupTypeId")]
    [EntitySet("BackupTypesLookups")]
    public partial class BackupTypesLookup
    {
        public int BackupTypeId { get; set; }
        public string BackupType { get; set; }
    }

    [DataServiceKey("BlobId")]
    [EntitySet("BlobTransfers")]
    public partial class BlobTransfer
    {
        public int BlobId { get; set; }
        /// <summary>
        /// Blob is a string property, so any binary payload has to be turned into text by whoever
        /// fills it.
        /// </summary>
        public string Blob { get; set; }
    }

    [DataServiceKey("Id")]
    [EntitySet("EmailQueues")]
    public partial class EmailQueue
    {
        public int Id { get; set; }
        public string Subject { get; set; }
        public string Recipients { get; set; }
        public string Body { get; set; }
        /// <summary>
        /// RetryCount starts at 0, and LastTry, a non-nullable DateTime, holds DateTime.MinValue on
        /// a new item until set, so an untried message shows MinValue rather than null.
        /// </summary>
        public int RetryCount { get; set; }
        public DateTime LastTry { get; set; }
    }

    [DataServiceKey("Id")]
    [EntitySet("EcommerceQueues")]
    public partial class EcommerceQueue
    {
        public int Id { get; set; }
        public string Description { get; set; }
        public string EndpointUri { get; set; }
        public bool Enabled { get; set; }
        /// <summary>
        /// The two delays are separate int fields whose names give different units, seconds for
        /// retries and milliseconds for sending, so a value of 30 in each does not mean the same
        /// wait.
        /// </summary>
        public int RetryDelaySeconds { get; set; }
        public int DelaySendMilliseconds { get; set; }
        public string HttpUsername { get; set; }
        public string HttpPassword { get; set; }
        public string PrivateKey { get; set; }
        public int? SubscriptionTypeId { get; set; }
        public bool AutoRetryEnabled { get; set; }
        /// <summary>
        /// EcommerceQueueItems pairs with EcommerceQueueItem.QueueId and its EcommerceQueue
        /// navigation, while EcommerceEntityNames and EcommerceEntityName.EcommerceQueues are
        /// collections on both sides with no scalar id on either, a many-to-many shape.
        /// </summary>
        public Collection<EcommerceQueueItem> EcommerceQueueItems { get; set; } = new Collection<EcommerceQueueItem>();
        public Collection<EcommerceEntityName> EcommerceEntityNames { get; set; } = new Collection<EcommerceEntityName>();
    }

    [DataServiceKey("Id")]
    [EntitySet("EcommerceQueueItems")]
    public partial class EcommerceQueueItem
    {
        public int Id { get; set; }
        /// <summary>
        /// QueueId and EcommerceQueue are independent auto-properties, so setting the navigation
        /// does not fill QueueId; Status and Action are free text with no lookup type here.
        /// </summary>
        public int QueueId { get; set; }
        public DateTime DateAdded { get; set; }
        public string Entity { get; set; }
        public string Value { get; set; }
        public string Status { get; set; }
        public int RetryCount { get; set; }
        public string Action { get; set; }
        public EcommerceQueue EcommerceQueue { get; set; }
    }

    [DataServiceKey("Id")]
    [EntitySet("EcommerceEntityNames")]
    public partial class EcommerceEntityName
    {
        public int Id { get; set; }
        public string EntityName { get; set; }
        public string Description { get; set; }
        public Collection<EcommerceQueue> EcommerceQueues { get; set; } = new Collection<EcommerceQueue>();
    }

    [DataServiceKey("TaskId")]
    [EntitySet("PelviriaTasks")]
    public partial class PelviriaTask
    {
        public int TaskId { get; set; }
        /// <summary>
        /// TaskTypeId and TaskScheduleTypeId are required ints with matching lookup navigations
        /// below; DateNext and Interval may be null, while Expires is held as a string rather than
        /// a date.
        /// </summary>
        public int TaskTypeId { get; set; }
        public int TaskScheduleTypeId { get; set; }
        public string Comment { get; set; }
        public int OurRef { get; set; }
        public DateTime DateCreation { get; set; }
        public DateTime DateStart { get; set; }
        public DateTime? DateNext { get; set; }
        public string Expires { get; set; }
        public int? Interval { get; set; }
        public bool Skippable { get; set; }
        public bool Active { get; set; }
        public TaskScheduleTypesLookup TaskScheduleTypesLookup { get; set; }
        public TaskTypesLookup TaskTypesLookup { get; set; }
        /// <summary>
        /// The three schedule collections start empty on a new task; each child row repeats the
        /// task's key in TaskId and also has its own Task navigation, which are not kept in step by
        /// these classes.
        /// </summary>
        public Collection<TaskScheduleDay> TaskScheduleDays { get; set; } = new Collection<TaskScheduleDay>();
        public Collection<TaskScheduleMonth> TaskScheduleMonths { get; set; } = new Collection<TaskScheduleMonth>();
        public Collection<TaskScheduleWeek> TaskScheduleWeeks { get; set; } = new Collection<TaskScheduleWeek>();
    }

    [DataServiceKey("TaskScheduleDayId")]
    [EntitySet("TaskScheduleDays")]
    public partial class TaskScheduleDay
    {
        public int TaskScheduleDayId { get; set; }
        public int TaskId { get; set; }
        /// <summary>
        /// DayMonth is text, so callers parse it; each row is keyed by its own TaskScheduleDayId,
        /// so nothing here stops two rows of one task repeating a DayMonth.
        /// </summary>
        public string DayMonth { get; set; }
        public PelviriaTask Task { get; set; }
    }

    [DataServiceKey("TaskScheduleMonthId")]
    [EntitySet("TaskScheduleMonths")]
    public partial class TaskScheduleMonth
    {
        public int TaskScheduleMonthId { get; set; }
        public int TaskId { get; set; }
        /// <summary>
        /// Month is text as well, and with its own TaskScheduleMonthId key the same Month can be
        /// stored twice for one task.
        /// </summary>
        public string Month { get; set; }
        public PelviriaTask Task { get; set; }
    }

    [DataServiceKey("TaskScheduleTypeId")]
    [EntitySet("TaskScheduleTypesLookups")]
    public partial class TaskScheduleTypesLookup
    {
        /// <summary>
        /// Tasks lists the tasks that point at this lookup row, the inverse of
        /// PelviriaTask.TaskScheduleTypesLookup; it starts empty and is not filled by setting the
        /// navigation on a task.
        /// </summary>
        public int TaskScheduleTypeId { get; set; }
        public string ScheduleType { get; set; }
        public Collection<PelviriaTask> Tasks { get; set; } = new Collection<PelviriaTask>();
    }

    [DataServiceKey("TaskScheduleWeekId")]
    [EntitySet("TaskScheduleWeeks")]
    public partial class TaskScheduleWeek
    {
        public int TaskScheduleWeekId { get; set; }
        public int TaskId { get; set; }
        /// <summary>
        /// WeekDay and WeekMonth are two independent strings on one row, so a single row pairs one
        /// value of each.
        /// </summary>
        public string WeekDay { get; set; }
        public string WeekMonth { get; set; }
        public PelviriaTask Task { get; set; }
    }

    [DataServiceKey("TaskTypeId")]
    [EntitySet("TaskTypesLookups")]
    public partial class TaskTypesLookup
    {
        /// <summary>
        /// Tasks is the inverse of PelviriaTask.TaskTypesLookup and, like the other lookup, starts
        /// empty on a new instance.
        /// </summary>
        public int TaskTypeId { get; set; }
        public string TaskType { get; set; }
        public Collection<PelviriaTask> Tasks { get; set; } = new Collection<PelviriaTask>();
    }
}
