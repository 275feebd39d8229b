namespace IXTETOR.db
{
    using System;
    using System.Data.Services.Client;
    using System.Data.Services.Common;
    using System.Reflection;
    using System.CodeDom.Compiler;
    
    
    /// <summary>
    /// There are no comments for PelviriaEntities in the schema.
    /// </summary>
    public partial class PelviriaEntities : DataServiceContext
    {
        /// <summary>
        /// Initialize a new PelviriaEntities object.
        /// </summary>
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public PelviriaEntities(global::System.Uri serviceRoot) : 
                base(serviceRoot, DataServiceProtocolVersion.V3)
        {
            this.ResolveName = new global::System.Func<global::System.Type, string>(this.ResolveNameFromType);
            this.ResolveType = new global::System.Func<string, global::System.Type>(this.ResolveTypeFromName);
            this.Format.LoadServiceModel = GeneratedEdmModel.GetInstance;
        }
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        protected global::System.Type ResolveTypeFromName(string typeName)
        {
            global::System.Type resolvedType = this.DefaultResolveType(typeName, "PelviriaModel", "IXTETOR.db");
            if ((resolvedType != null))
            {
                return resolvedType;
            }
            return null;
        }
        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        protected string ResolveNameFromType(global::System.Type clientType)
        {
            if (clientType.Namespace.Equals("IXTETOR.db", StringComparison.Ordinal))
            {
                return ("PelviriaModel." + clientType.Name);
            }
            return null;
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Product> Products
        {
            get
            {
                if ((this._Products == null))
                {
                    this._Products = base.CreateQuery<Product>("Products");
                }
                return this._Products;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductCategory> ProductCategories
        {
            get
            {
                if ((this._ProductCategories == null))
                {
                    this._ProductCategories = base.CreateQuery<ProductCategory>("ProductCategories");
                }
                return this._ProductCategories;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductSubcategory> ProductSubcategories
        {
            get
            {
                if ((this._ProductSubcategories == null))
                {
                    this._ProductSubcategories = base.CreateQuery<ProductSubcategory>("ProductSubcategories");
                }
                return this._ProductSubcategories;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Config> Config
        {
            get
            {
                if ((this._Config == null))
                {
                    this._Config = base.CreateQuery<Config>("Config");
                }
                return this._Config;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Manufacturer> Manufacturers
        {
            get
            {
                if ((this._Manufacturers == null))
                {
                    this._Manufacturers = base.CreateQuery<Manufacturer>("Manufacturers");
                }
                return this._Manufacturers;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductType> ProductTypes
        {
            get
            {
                if ((this._ProductTypes == null))
                {
                    this._ProductTypes = base.CreateQuery<ProductType>("ProductTypes");
                }
                return this._ProductTypes;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<KnowledgebaseCategory> KnowledgebaseCategories
        {
            get
            {
                if ((this._KnowledgebaseCategories == null))
                {
                    this._KnowledgebaseCategories = base.CreateQuery<KnowledgebaseCategory>("KnowledgebaseCategories");
                }
                return this._KnowledgebaseCategories;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<KnowledgebaseArticle> KnowledgebaseArticles
        {
            get
            {
                if ((this._KnowledgebaseArticles == null))
                {
                    this._KnowledgebaseArticles = base.CreateQuery<KnowledgebaseArticle>("KnowledgebaseArticles");
                }
                return this._KnowledgebaseArticles;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PermissionCategory> PermissionCategories
        {
            get
            {
                if ((this._PermissionCategories == null))
                {
                    this._PermissionCategories = base.CreateQuery<PermissionCategory>("PermissionCategories");
                }
                return this._PermissionCategories;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Permission> Permissions
        {
            get
            {
                if ((this._Permissions == null))
                {
                    this._Permissions = base.CreateQuery<Permission>("Permissions");
                }
                return this._Permissions;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<User> Users
        {
            get
            {
                if ((this._Users == null))
                {
                    this._Users = base.CreateQuery<User>("Users");
                }
                return this._Users;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<UsersDialoguesDoNotPrompt> UsersDialoguesDoNotPrompt
        {
            get
            {
                if ((this._UsersDialoguesDoNotPrompt == null))
                {
                    this._UsersDialoguesDoNotPrompt = base.CreateQuery<UsersDialoguesDoNotPrompt>("UsersDialoguesDoNotPrompt");
                }
                return this._UsersDialoguesDoNotPrompt;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Purchase> Purchases
        {
            get
            {
                if ((this._Purchases == null))
                {
                    this._Purchases = base.CreateQuery<Purchase>("Purchases");
                }
                return this._Purchases;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Supplier> Suppliers
        {
            get
            {
                if ((this._Suppliers == null))
                {
                    this._Suppliers = base.CreateQuery<Supplier>("Suppliers");
                }
                return this._Suppliers;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PaymentTerm> PaymentTerms
        {
            get
            {
                if ((this._PaymentTerms == null))
                {
                    this._PaymentTerms = base.CreateQuery<PaymentTerm>("PaymentTerms");
                }
                return this._PaymentTerms;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PurchaseDetail> PurchaseDetails
        {
            get
            {
                if ((this._PurchaseDetails == null))
                {
                    this._PurchaseDetails = base.CreateQuery<PurchaseDetail>("PurchaseDetails");
                }
                return this._PurchaseDetails;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PurchaseInternalNote> PurchaseInternalNotes
        {
            get
            {
                if ((this._PurchaseInternalNotes == null))
                {
                    this._PurchaseInternalNotes = base.CreateQuery<PurchaseInternalNote>("PurchaseInternalNotes");
                }
                return this._PurchaseInternalNotes;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PurchaseStatus> PurchaseStatuses
        {
            get
            {
                if ((this._PurchaseStatuses == null))
                {
                    this._PurchaseStatuses = base.CreateQuery<PurchaseStatus>("PurchaseStatuses");
                }
                return this._PurchaseStatuses;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PurchaseType> PurchaseTypes
        {
            get
            {
                if ((this._PurchaseTypes == null))
                {
                    this._PurchaseTypes = base.CreateQuery<PurchaseType>("PurchaseTypes");
                }
                return this._PurchaseTypes;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductInfo> ProductInfo
        {
            get
            {
                if ((this._ProductInfo == null))
                {
                    this._ProductInfo = base.CreateQuery<ProductInfo>("ProductInfo");
                }
                return this._ProductInfo;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductLocation> ProductLocations
        {
            get
            {
                if ((this._ProductLocations == null))
                {
                    this._ProductLocations = base.CreateQuery<ProductLocation>("ProductLocations");
                }
                return this._ProductLocations;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductsAllocatedToOrder> ProductsAllocatedToOrders
        {
            get
            {
                if ((this._ProductsAllocatedToOrders == null))
                {
                    this._ProductsAllocatedToOrders = base.CreateQuery<ProductsAllocatedToOrder>("ProductsAllocatedToOrders");
                }
                return this._ProductsAllocatedToOrders;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<TaxRate> TaxRates
        {
            get
            {
                if ((this._TaxRates == null))
                {
                    this._TaxRates = base.CreateQuery<TaxRate>("TaxRates");
                }
                return this._TaxRates;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<OrderStatus> OrderStatuses
        {
            get
            {
                if ((this._OrderStatuses == null))
                {
                    this._OrderStatuses = base.CreateQuery<OrderStatus>("OrderStatuses");
                }
                return this._OrderStatuses;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<OrderDetailStatus> OrderDetailStatus
        {
            get
            {
                if ((this._OrderDetailStatus == null))
                {
                    this._OrderDetailStatus = base.CreateQuery<OrderDetailStatus>("OrderDetailStatus");
                }
                return this._OrderDetailStatus;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Order> Orders
        {
            get
            {
                if ((this._Orders == null))
                {
                    this._Orders = base.CreateQuery<Order>("Orders");
                }
                return this._Orders;
            }
        }

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Product> _Products;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductCategory> _ProductCategories;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductSubcategory> _ProductSubcategories;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Config> _Config;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Manufacturer> _Manufacturers;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductType> _ProductTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<KnowledgebaseCategory> _KnowledgebaseCategories;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<KnowledgebaseArticle> _KnowledgebaseArticles;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PermissionCategory> _PermissionCategories;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Permission> _Permissions;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<User> _Users;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<UsersDialoguesDoNotPrompt> _UsersDialoguesDoNotPrompt;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Purchase> _Purchases;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Supplier> _Suppliers;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PaymentTerm> _PaymentTerms;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PurchaseDetail> _PurchaseDetails;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PurchaseInternalNote> _PurchaseInternalNotes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PurchaseStatus> _PurchaseStatuses;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PurchaseType> _PurchaseTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductInfo> _ProductInfo;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductLocation> _ProductLocations;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductsAllocatedToOrder> _ProductsAllocatedToOrders;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<TaxRate> _TaxRates;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<OrderStatus> _OrderStatuses;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<OrderDetailStatus> _OrderDetailStatus;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Order> _Orders;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<OrderStatusType> _OrderStatusTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<OrderType> _OrderTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<DataType> _DataTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ReportElement> _ReportElements;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ReportElementType> _ReportElementTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ReportFormatString> _ReportFormatStrings;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ReportMergeField> _ReportMergeFields;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Report> _Reports;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ReportsComputersPrinter> _ReportsComputersPrinters;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ReportSection> _ReportSections;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ReportSectionType> _ReportSectionTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ReportsMenu> _ReportsMenus;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ReportType> _ReportTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ListViewColumn> _ListViewColumns;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ListView> _ListViews;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ListViewUsersColumn> _ListViewUsersColumns;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<CustomerRelationship> _CustomerRelationships;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Customer> _Customers;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<CustomerType> _CustomerTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PaymentAccountAccountantType> _PaymentAccountAccountantTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PaymentAccountHumanType> _PaymentAccountHumanTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PaymentAccount> _PaymentAccounts;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PaymentMethod> _PaymentMethods;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PaymentMethodType> _PaymentMethodTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Payment> _Payments;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PaymentTransfer> _PaymentTransfers;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PaymentType> _PaymentTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Backup> _Backups;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<BackupTypesLookup> _BackupTypesLookups;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Computer> _Computers;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Country> _Countries;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<History> _Histories;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<HistoryEventTypesLookup> _HistoryEventTypesLookups;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<JobHours> _JobHours;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Licence> _Licences;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<TillPaymentAccountRouting> _TillPaymentAccountRoutings;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Version> _Versions;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<TextAlignType> _TextAlignTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PelviriaTask> _PelviriaTasks;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<TaskScheduleDay> _TaskScheduleDays;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<TaskScheduleMonth> _TaskScheduleMonths;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<TaskScheduleTypesLookup> _TaskScheduleTypesLookups;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<TaskScheduleWeek> _TaskScheduleWeeks;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<TaskTypesLookup> _TaskTypesLookups;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductImporterSetting> _ProductImporterSettings;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductImportMapping> _ProductImportMappings;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ReportsPOSWhatToPrint> _ReportsPOSWhatToPrints;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<LoyaltyCard> _LoyaltyCards;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Menu> _Menus;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductCategoryType> _ProductCategoryTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<EcommerceQueue> _EcommerceQueues;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<EcommerceQueueItem> _EcommerceQueueItems;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<EcommerceEntityName> _EcommerceEntityNames;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<LoyaltyPoint> _LoyaltyPoints;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<OrderDetail> _OrderDetails;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<EmailQueue> _EmailQueues;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductCondition> _ProductConditions;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductInfoImage> _ProductInfoImages;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<BlobTransfer> _BlobTransfers;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Reconciliation> _Reconciliations;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Instalment> _Instalments;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PaymentPlan> _PaymentPlans;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<VatReturn> _VatReturns;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<VatScheme> _VatSchemes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<CreditControlAction> _CreditControlActions;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ColumnAggregationMethod> _ColumnAggregationMethods;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<View> _Views;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<UserSetting> _UserSettings;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<ProductCommodityCode> _ProductCommodityCodes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<Assembly> _Assemblies;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<AssembliesComponent> _AssembliesComponents;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<PurchaseDetailDetail> _PurchaseDetailDetails;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<VatAdjustment> _VatAdjustments;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<OrderDetailState> _OrderDetailStates;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<OrderDetailStateType> _OrderDetailStateTypes;

        [GeneratedCodeAttribute("System.Data.Services.Design", "1.0.0")]
        private DataServiceQuery<OrderDetailStateTypeBase> _OrderDetailStateTypeBases;
    }
}
