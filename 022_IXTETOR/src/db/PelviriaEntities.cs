using System;
using System.Data.Services.Client;
using System.Data.Services.Common;
using System.CodeDom.Compiler;

namespace IXTETOR.db
{
    public partial class PelviriaEntities : DataServiceContext
    {
        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<OrderStatusType> OrderStatusTypes
        {
            get
            {
                if (this._OrderStatusTypes == null)
                {
                    this._OrderStatusTypes = base.CreateQuery<OrderStatusType>("OrderStatusTypes");
                }
                return this._OrderStatusTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<OrderType> OrderTypes
        {
            get
            {
                if (this._OrderTypes == null)
                {
                    this._OrderTypes = base.CreateQuery<OrderType>("OrderTypes");
                }
                return this._OrderTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<DataType> DataTypes
        {
            get
            {
                if (this._DataTypes == null)
                {
                    this._DataTypes = base.CreateQuery<DataType>("DataTypes");
                }
                return this._DataTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ReportElement> ReportElements
        {
            get
            {
                if (this._ReportElements == null)
                {
                    this._ReportElements = base.CreateQuery<ReportElement>("ReportElements");
                }
                return this._ReportElements;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ReportElementType> ReportElementTypes
        {
            get
            {
                if (this._ReportElementTypes == null)
                {
                    this._ReportElementTypes = base.CreateQuery<ReportElementType>("ReportElementTypes");
                }
                return this._ReportElementTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ReportFormatString> ReportFormatStrings
        {
            get
            {
                if (this._ReportFormatStrings == null)
                {
                    this._ReportFormatStrings = base.CreateQuery<ReportFormatString>("ReportFormatStrings");
                }
                return this._ReportFormatStrings;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ReportMergeField> ReportMergeFields
        {
            get
            {
                if (this._ReportMergeFields == null)
                {
                    this._ReportMergeFields = base.CreateQuery<ReportMergeField>("ReportMergeFields");
                }
                return this._ReportMergeFields;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Report> Reports
        {
            get
            {
                if (this._Reports == null)
                {
                    this._Reports = base.CreateQuery<Report>("Reports");
                }
                return this._Reports;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ReportsComputersPrinter> ReportsComputersPrinters
        {
            get
            {
                if (this._ReportsComputersPrinters == null)
                {
                    this._ReportsComputersPrinters = base.CreateQuery<ReportsComputersPrinter>("ReportsComputersPrinters");
                }
                return this._ReportsComputersPrinters;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ReportSection> ReportSections
        {
            get
            {
                if (this._ReportSections == null)
                {
                    this._ReportSections = base.CreateQuery<ReportSection>("ReportSections");
                }
                return this._ReportSections;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ReportSectionType> ReportSectionTypes
        {
            get
            {
                if (this._ReportSectionTypes == null)
                {
                    this._ReportSectionTypes = base.CreateQuery<ReportSectionType>("ReportSectionTypes");
                }
                return this._ReportSectionTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ReportsMenu> ReportsMenus
        {
            get
            {
                if (this._ReportsMenus == null)
                {
                    this._ReportsMenus = base.CreateQuery<ReportsMenu>("ReportsMenus");
                }
                return this._ReportsMenus;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ReportType> ReportTypes
        {
            get
            {
                if (this._ReportTypes == null)
                {
                    this._ReportTypes = base.CreateQuery<ReportType>("ReportTypes");
                }
                return this._ReportTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ListViewColumn> ListViewColumns
        {
            get
            {
                if (this._ListViewColumns == null)
                {
                    this._ListViewColumns = base.CreateQuery<ListViewColumn>("ListViewColumns");
                }
                return this._ListViewColumns;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ListView> ListViews
        {
            get
            {
                if (this._ListViews == null)
                {
                    this._ListViews = base.CreateQuery<ListView>("ListViews");
                }
                return this._ListViews;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ListViewUsersColumn> ListViewUsersColumns
        {
            get
            {
                if (this._ListViewUsersColumns == null)
                {
                    this._ListViewUsersColumns = base.CreateQuery<ListViewUsersColumn>("ListViewUsersColumns");
                }
                return this._ListViewUsersColumns;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<CustomerRelationship> CustomerRelationships
        {
            get
            {
                if (this._CustomerRelationships == null)
                {
                    this._CustomerRelationships = base.CreateQuery<CustomerRelationship>("CustomerRelationships");
                }
                return this._CustomerRelationships;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Customer> Customers
        {
            get
            {
                if (this._Customers == null)
                {
                    this._Customers = base.CreateQuery<Customer>("Customers");
                }
                return this._Customers;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<CustomerType> CustomerTypes
        {
            get
            {
                if (this._CustomerTypes == null)
                {
                    this._CustomerTypes = base.CreateQuery<CustomerType>("CustomerTypes");
                }
                return this._CustomerTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PaymentAccountAccountantType> PaymentAccountAccountantTypes
        {
            get
            {
                if (this._PaymentAccountAccountantTypes == null)
                {
                    this._PaymentAccountAccountantTypes = base.CreateQuery<PaymentAccountAccountantType>("PaymentAccountAccountantTypes");
                }
                return this._PaymentAccountAccountantTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PaymentAccountHumanType> PaymentAccountHumanTypes
        {
            get
            {
                if (this._PaymentAccountHumanTypes == null)
                {
                    this._PaymentAccountHumanTypes = base.CreateQuery<PaymentAccountHumanType>("PaymentAccountHumanTypes");
                }
                return this._PaymentAccountHumanTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PaymentAccount> PaymentAccounts
        {
            get
            {
                if (this._PaymentAccounts == null)
                {
                    this._PaymentAccounts = base.CreateQuery<PaymentAccount>("PaymentAccounts");
                }
                return this._PaymentAccounts;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PaymentMethod> PaymentMethods
        {
            get
            {
                if (this._PaymentMethods == null)
                {
                    this._PaymentMethods = base.CreateQuery<PaymentMethod>("PaymentMethods");
                }
                return this._PaymentMethods;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PaymentMethodType> PaymentMethodTypes
        {
            get
            {
                if (this._PaymentMethodTypes == null)
                {
                    this._PaymentMethodTypes = base.CreateQuery<PaymentMethodType>("PaymentMethodTypes");
                }
                return this._PaymentMethodTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Payment> Payments
        {
            get
            {
                if (this._Payments == null)
                {
                    this._Payments = base.CreateQuery<Payment>("Payments");
                }
                return this._Payments;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PaymentTransfer> PaymentTransfers
        {
            get
            {
                if (this._PaymentTransfers == null)
                {
                    this._PaymentTransfers = base.CreateQuery<PaymentTransfer>("PaymentTransfers");
                }
                return this._PaymentTransfers;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PaymentType> PaymentTypes
        {
            get
            {
                if (this._PaymentTypes == null)
                {
                    this._PaymentTypes = base.CreateQuery<PaymentType>("PaymentTypes");
                }
                return this._PaymentTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Backup> Backups
        {
            get
            {
                if (this._Backups == null)
                {
                    this._Backups = base.CreateQuery<Backup>("Backups");
                }
                return this._Backups;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<BackupTypesLookup> BackupTypesLookups
        {
            get
            {
                if (this._BackupTypesLookups == null)
                {
                    this._BackupTypesLookups = base.CreateQuery<BackupTypesLookup>("BackupTypesLookups");
                }
                return this._BackupTypesLookups;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Computer> Computers
        {
            get
            {
                if (this._Computers == null)
                {
                    this._Computers = base.CreateQuery<Computer>("Computers");
                }
                return this._Computers;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Country> Countries
        {
            get
            {
                if (this._Countries == null)
                {
                    this._Countries = base.CreateQuery<Country>("Countries");
                }
                return this._Countries;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<History> Histories
        {
            get
            {
                if (this._Histories == null)
                {
                    this._Histories = base.CreateQuery<History>("Histories");
                }
                return this._Histories;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<HistoryEventTypesLookup> HistoryEventTypesLookups
        {
            get
            {
                if (this._HistoryEventTypesLookups == null)
                {
                    this._HistoryEventTypesLookups = base.CreateQuery<HistoryEventTypesLookup>("HistoryEventTypesLookups");
                }
                return this._HistoryEventTypesLookups;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<JobHours> JobHours
        {
            get
            {
                if (this._JobHours == null)
                {
                    this._JobHours = base.CreateQuery<JobHours>("JobHours");
                }
                return this._JobHours;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Licence> Licences
        {
            get
            {
                if (this._Licences == null)
                {
                    this._Licences = base.CreateQuery<Licence>("Licences");
                }
                return this._Licences;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<TillPaymentAccountRouting> TillPaymentAccountRoutings
        {
            get
            {
                if (this._TillPaymentAccountRoutings == null)
                {
                    this._TillPaymentAccountRoutings = base.CreateQuery<TillPaymentAccountRouting>("TillPaymentAccountRoutings");
                }
                return this._TillPaymentAccountRoutings;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Version> Versions
        {
            get
            {
                if (this._Versions == null)
                {
                    this._Versions = base.CreateQuery<Version>("Versions");
                }
                return this._Versions;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<TextAlignType> TextAlignTypes
        {
            get
            {
                if (this._TextAlignTypes == null)
                {
                    this._TextAlignTypes = base.CreateQuery<TextAlignType>("TextAlignTypes");
                }
                return this._TextAlignTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PelviriaTask> PelviriaTasks
        {
            get
            {
                if (this._PelviriaTasks == null)
                {
                    this._PelviriaTasks = base.CreateQuery<PelviriaTask>("PelviriaTasks");
                }
                return this._PelviriaTasks;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<TaskScheduleDay> TaskScheduleDays
        {
            get
            {
                if (this._TaskScheduleDays == null)
                {
                    this._TaskScheduleDays = base.CreateQuery<TaskScheduleDay>("TaskScheduleDays");
                }
                return this._TaskScheduleDays;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<TaskScheduleMonth> TaskScheduleMonths
        {
            get
            {
                if (this._TaskScheduleMonths == null)
                {
                    this._TaskScheduleMonths = base.CreateQuery<TaskScheduleMonth>("TaskScheduleMonths");
                }
                return this._TaskScheduleMonths;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<TaskScheduleTypesLookup> TaskScheduleTypesLookups
        {
            get
            {
                if (this._TaskScheduleTypesLookups == null)
                {
                    this._TaskScheduleTypesLookups = base.CreateQuery<TaskScheduleTypesLookup>("TaskScheduleTypesLookups");
                }
                return this._TaskScheduleTypesLookups;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<TaskScheduleWeek> TaskScheduleWeeks
        {
            get
            {
                if (this._TaskScheduleWeeks == null)
                {
                    this._TaskScheduleWeeks = base.CreateQuery<TaskScheduleWeek>("TaskScheduleWeeks");
                }
                return this._TaskScheduleWeeks;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<TaskTypesLookup> TaskTypesLookups
        {
            get
            {
                if (this._TaskTypesLookups == null)
                {
                    this._TaskTypesLookups = base.CreateQuery<TaskTypesLookup>("TaskTypesLookups");
                }
                return this._TaskTypesLookups;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductImporterSetting> ProductImporterSettings
        {
            get
            {
                if (this._ProductImporterSettings == null)
                {
                    this._ProductImporterSettings = base.CreateQuery<ProductImporterSetting>("ProductImporterSettings");
                }
                return this._ProductImporterSettings;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductImportMapping> ProductImportMappings
        {
            get
            {
                if (this._ProductImportMappings == null)
                {
                    this._ProductImportMappings = base.CreateQuery<ProductImportMapping>("ProductImportMappings");
                }
                return this._ProductImportMappings;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ReportsPOSWhatToPrint> ReportsPOSWhatToPrints
        {
            get
            {
                if (this._ReportsPOSWhatToPrints == null)
                {
                    this._ReportsPOSWhatToPrints = base.CreateQuery<ReportsPOSWhatToPrint>("ReportsPOSWhatToPrints");
                }
                return this._ReportsPOSWhatToPrints;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<LoyaltyCard> LoyaltyCards
        {
            get
            {
                if (this._LoyaltyCards == null)
                {
                    this._LoyaltyCards = base.CreateQuery<LoyaltyCard>("LoyaltyCards");
                }
                return this._LoyaltyCards;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Menu> Menus
        {
            get
            {
                if (this._Menus == null)
                {
                    this._Menus = base.CreateQuery<Menu>("Menus");
                }
                return this._Menus;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductCategoryType> ProductCategoryTypes
        {
            get
            {
                if (this._ProductCategoryTypes == null)
                {
                    this._ProductCategoryTypes = base.CreateQuery<ProductCategoryType>("ProductCategoryTypes");
                }
                return this._ProductCategoryTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<EcommerceQueue> EcommerceQueues
        {
            get
            {
                if (this._EcommerceQueues == null)
                {
                    this._EcommerceQueues = base.CreateQuery<EcommerceQueue>("EcommerceQueues");
                }
                return this._EcommerceQueues;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<EcommerceQueueItem> EcommerceQueueItems
        {
            get
            {
                if (this._EcommerceQueueItems == null)
                {
                    this._EcommerceQueueItems = base.CreateQuery<EcommerceQueueItem>("EcommerceQueueItems");
                }
                return this._EcommerceQueueItems;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<EcommerceEntityName> EcommerceEntityNames
        {
            get
            {
                if (this._EcommerceEntityNames == null)
                {
                    this._EcommerceEntityNames = base.CreateQuery<EcommerceEntityName>("EcommerceEntityNames");
                }
                return this._EcommerceEntityNames;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<LoyaltyPoint> LoyaltyPoints
        {
            get
            {
                if (this._LoyaltyPoints == null)
                {
                    this._LoyaltyPoints = base.CreateQuery<LoyaltyPoint>("LoyaltyPoints");
                }
                return this._LoyaltyPoints;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<OrderDetail> OrderDetails
        {
            get
            {
                if (this._OrderDetails == null)
                {
                    this._OrderDetails = base.CreateQuery<OrderDetail>("OrderDetails");
                }
                return this._OrderDetails;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<EmailQueue> EmailQueues
        {
            get
            {
                if (this._EmailQueues == null)
                {
                    this._EmailQueues = base.CreateQuery<EmailQueue>("EmailQueues");
                }
                return this._EmailQueues;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductCondition> ProductConditions
        {
            get
            {
                if (this._ProductConditions == null)
                {
                    this._ProductConditions = base.CreateQuery<ProductCondition>("ProductConditions");
                }
                return this._ProductConditions;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductInfoImage> ProductInfoImages
        {
            get
            {
                if (this._ProductInfoImages == null)
                {
                    this._ProductInfoImages = base.CreateQuery<ProductInfoImage>("ProductInfoImages");
                }
                return this._ProductInfoImages;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<BlobTransfer> BlobTransfers
        {
            get
            {
                if (this._BlobTransfers == null)
                {
                    this._BlobTransfers = base.CreateQuery<BlobTransfer>("BlobTransfers");
                }
                return this._BlobTransfers;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Reconciliation> Reconciliations
        {
            get
            {
                if (this._Reconciliations == null)
                {
                    this._Reconciliations = base.CreateQuery<Reconciliation>("Reconciliations");
                }
                return this._Reconciliations;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Instalment> Instalments
        {
            get
            {
                if (this._Instalments == null)
                {
                    this._Instalments = base.CreateQuery<Instalment>("Instalments");
                }
                return this._Instalments;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PaymentPlan> PaymentPlans
        {
            get
            {
                if (this._PaymentPlans == null)
                {
                    this._PaymentPlans = base.CreateQuery<PaymentPlan>("PaymentPlans");
                }
                return this._PaymentPlans;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<VatReturn> VatReturns
        {
            get
            {
                if (this._VatReturns == null)
                {
                    this._VatReturns = base.CreateQuery<VatReturn>("VatReturns");
                }
                return this._VatReturns;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<VatScheme> VatSchemes
        {
            get
            {
                if (this._VatSchemes == null)
                {
                    this._VatSchemes = base.CreateQuery<VatScheme>("VatSchemes");
                }
                return this._VatSchemes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<CreditControlAction> CreditControlActions
        {
            get
            {
                if (this._CreditControlActions == null)
                {
                    this._CreditControlActions = base.CreateQuery<CreditControlAction>("CreditControlActions");
                }
                return this._CreditControlActions;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ColumnAggregationMethod> ColumnAggregationMethods
        {
            get
            {
                if (this._ColumnAggregationMethods == null)
                {
                    this._ColumnAggregationMethods = base.CreateQuery<ColumnAggregationMethod>("ColumnAggregationMethods");
                }
                return this._ColumnAggregationMethods;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<View> Views
        {
            get
            {
                if (this._Views == null)
                {
                    this._Views = base.CreateQuery<View>("Views");
                }
                return this._Views;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<UserSetting> UserSettings
        {
            get
            {
                if (this._UserSettings == null)
                {
                    this._UserSettings = base.CreateQuery<UserSetting>("UserSettings");
                }
                return this._UserSettings;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<ProductCommodityCode> ProductCommodityCodes
        {
            get
            {
                if (this._ProductCommodityCodes == null)
                {
                    this._ProductCommodityCodes = base.CreateQuery<ProductCommodityCode>("ProductCommodityCodes");
                }
                return this._ProductCommodityCodes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<Assembly> Assemblies
        {
            get
            {
                if (this._Assemblies == null)
                {
                    this._Assemblies = base.CreateQuery<Assembly>("Assemblies");
                }
                return this._Assemblies;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<AssembliesComponent> AssembliesComponents
        {
            get
            {
                if (this._AssembliesComponents == null)
                {
                    this._AssembliesComponents = base.CreateQuery<AssembliesComponent>("AssembliesComponents");
                }
                return this._AssembliesComponents;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<PurchaseDetailDetail> PurchaseDetailDetails
        {
            get
            {
                if (this._PurchaseDetailDetails == null)
                {
                    this._PurchaseDetailDetails = base.CreateQuery<PurchaseDetailDetail>("PurchaseDetailDetails");
                }
                return this._PurchaseDetailDetails;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<VatAdjustment> VatAdjustments
        {
            get
            {
                if (this._VatAdjustments == null)
                {
                    this._VatAdjustments = base.CreateQuery<VatAdjustment>("VatAdjustments");
                }
                return this._VatAdjustments;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<OrderDetailState> OrderDetailStates
        {
            get
            {
                if (this._OrderDetailStates == null)
                {
                    this._OrderDetailStates = base.CreateQuery<OrderDetailState>("OrderDetailStates");
                }
                return this._OrderDetailStates;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<OrderDetailStateType> OrderDetailStateTypes
        {
            get
            {
                if (this._OrderDetailStateTypes == null)
                {
                    this._OrderDetailStateTypes = base.CreateQuery<OrderDetailStateType>("OrderDetailStateTypes");
                }
                return this._OrderDetailStateTypes;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public DataServiceQuery<OrderDetailStateTypeBase> OrderDetailStateTypeBases
        {
            get
            {
                if (this._OrderDetailStateTypeBases == null)
                {
                    this._OrderDetailStateTypeBases = base.CreateQuery<OrderDetailStateTypeBase>("OrderDetailStateTypeBases");
                }
                return this._OrderDetailStateTypeBases;
            }
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public void AddToProducts(Product product)
        {
            base.AddObject("Products", product);
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public void AddToProductCategories(ProductCategory productCategory)
        {
            base.AddObject("ProductCategories", productCategory);
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public void AddToProductSubcategories(ProductSubcategory productSubcategory)
        {
            base.AddObject("ProductSubcategories", productSubcategory);
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public void AddToConfig(Config config)
        {
            base.AddObject("Config", config);
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public void AddToManufacturers(Manufacturer manufacturer)
        {
            base.AddObject("Manufacturers", manufacturer);
        }

        [GeneratedCode("System.Data.Services.Design", "1.0.0")]
        public void AddToProductTypes(ProductType productType)
        {
            base.AddObject("ProductTypes", productType);
        }
    }
}
