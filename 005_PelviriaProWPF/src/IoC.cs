/*
 * Builds the application's Unity dependency-injection container. A static constructor creates it
 * and maps each service interface to the concrete class Unity should build when code elsewhere
 * resolves that interface. A mapping without a lifetime manager is transient, so every Resolve
 * returns a fresh instance, and Unity fills that instance's constructor arguments from these same
 * mappings. Stock-control actions and diffs are keyed by string names, so callers can pick a
 * strategy by name. The final block maps a few core services with a container-controlled lifetime
 * so one shared instance serves the whole process; it must stay last, because a later mapping for
 * the same interface and name replaces an earlier one.
 */
using System.Collections.ObjectModel;
using IXTETOR.classes.Compression;
using IXTETOR.DAL;
using IXTETOR.DAL.Interfaces;
using IXTETOR.Data;
using IXTETOR.Web;
using Pelviria.Environment;
using Pelviria.Feedback.Classes;
using Pelviria.Feedback.Views.ViewFactory;
using Pelviria.Hmrc;
using Pelviria.Hmrc.SecurityHeaders;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Classes.Customers;
using Pelviria.Pro.WPF.Classes.DataGrid;
using Pelviria.Pro.WPF.Classes.Execution;
using Pelviria.Pro.WPF.Classes.Export.CSV;
using Pelviria.Pro.WPF.Classes.Export.CSV.Interfaces;
using Pelviria.Pro.WPF.Classes.Finance;
using Pelviria.Pro.WPF.Classes.Finance.CreditControl;
using Pelviria.Pro.WPF.Classes.Finance.CreditControl.ScenarioFactory;
using Pelviria.Pro.WPF.Classes.Generic;
using Pelviria.Pro.WPF.Classes.Orders;
using Pelviria.Pro.WPF.Classes.Orders.AutoStockControl;
using Pelviria.Pro.WPF.Classes.Orders.InternalNotes;
using Pelviria.Pro.WPF.Classes.Products.Info;
using Pelviria.Pro.WPF.Classes.Products.Locations;
using Pelviria.Pro.WPF.Classes.Purchases;
using Pelviria.Pro.WPF.Classes.Security.Hmrc;
using Pelviria.Pro.WPF.Classes.Suppliers;
using Pelviria.Pro.WPF.Classes.Utils.Imaging;
using Pelviria.Pro.WPF.ViewModels.Finance.Accounts;
using Pelviria.Pro.WPF.ViewModels.Finance.PaymentPlans;
using Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation;
using Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Generic;
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.Pro.WPF.ViewModels.Knowledgebase;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Allocations;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.AutoPurchaser;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus.Context;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus.Context;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.OrderStatus.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.PurchaseBrowser;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.StateQtyReducer;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Validation;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderPicker;
using Pelviria.Pro.WPF.ViewModels.POS;
using Pelviria.Pro.WPF.ViewModels.POS.Orders;
using Pelviria.Pro.WPF.ViewModels.Products;
using Pelviria.Pro.WPF.ViewModels.Products.Assembly;
using Pelviria.Pro.WPF.ViewModels.Products.CommodityCodes;
using Pelviria.Pro.WPF.ViewModels.Products.Condition;
using Pelviria.Pro.WPF.ViewModels.Products.Details;
using Pelviria.Pro.WPF.ViewModels.Products.Info;
using Pelviria.Pro.WPF.ViewModels.Products.Info.CSSEditor;
using Pelviria.Pro.WPF.ViewModels.Products.Info.Editor;
using Pelviria.Pro.WPF.ViewModels.Products.Info.Editor.Images;
using Pelviria.Pro.WPF.ViewModels.Products.Locations;
using Pelviria.Pro.WPF.ViewModels.Products.Notes;
using Pelviria.Pro.WPF.ViewModels.Products.Pricing;
using Pelviria.Pro.WPF.ViewModels.Products.ProductPickerLite;
using Pelviria.Pro.WPF.ViewModels.Products.Shared;
using Pelviria.Pro.WPF.ViewModels.Products.Shipping;
using Pelviria.Pro.WPF.ViewModels.Products.StockLevels;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver;
using Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status;
using Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting;
using Pelviria.Pro.WPF.ViewModels.Suppliers;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.Processes;
using Pelviria.User;
using Pelviria.WPF.Framework.Interfaces;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Unity;
using Unity.Lifetime;
using Pelviria.Pro.WPF.ViewModels.Reports.Viewer;

namespace Pelviria.Pro.WPF
{
    /// <summary>
    /// Holds an IOC container.
    /// All Services and objects register themselves here.
    /// </summary>
    public static class IoC
    {
        /// <summary>
        /// Public and writable, so callers resolve services through it. Any access to an IoC
        /// member, including a read of this field, first runs the static constructor, so a caller
        /// never sees the field before registration has run.
        /// </summary>
        public static IUnityContainer Container;

        /// <summary>
        /// The CLR runs this once per application domain and serialises it, so two threads touching
        /// IoC at once still get one container. If any statement here throws, the type stays
        /// unusable and every later access raises TypeInitializationException. RegisterType only
        /// records mappings and builds nothing, so a class whose constructor cannot be satisfied
        /// fails at Resolve time, not here.
        /// </summary>
        static IoC()
        {
            if (Container != null)
                return;

            // Create the IOC container
            Container = new UnityContainer();

            // From here on, a mapping with no lifetime manager is transient. Each
            // Resolve<IViewFactory>() builds a new ViewFactory, and two view models that each ask
            // for one receive different objects.
            Container.RegisterType<IViewFactory, ViewFactory>();
            Container.RegisterType<IUserNotification,ModalDialogueUserMessagePresenter>();

            // Register core/singleton objects

            // Config
            Container.RegisterType<IConfigDynamic, ConfigDynamic>();

            // Finance
            Container.RegisterType<IPayments, PaymentsDynamic>();
            // Transient like its neighbours: any class that takes IReconciliation in its
            // constructor receives a new Reconciliation built for it alone, never one shared with
            // another consumer.
            Container.RegisterType<IReconciliation, Reconciliation>();
            Container.RegisterType<IAccounts, AccountsDynamic>();

            // Customers
            Container.RegisterType<ICustomers, CustomersDynamic>();
            Container.RegisterType<ICustomerIdGetter, CustomerIdGetter>();

            // Suppliers
            Container.RegisterType<ISuppliers, SuppliersDynamic>();
            Container.RegisterType<ISupplierIdGetter, SupplierIdGetter>();

            // Products
            Container.RegisterType<IProductsDynamic, ProductsDynamic>();

            // Manufacturers / Brands
            Container.RegisterType<IManufacturersDynamic, ManufacturersDynamic>();

            // Orders
            Container.RegisterType<IOrdersDynamic, OrdersDynamic>();

            // VAT
            Container.RegisterType<ITaxDynamic, TaxDynamic>();

            // Product Purchases
            Container.RegisterType<IPurchasesDynamic, PurchasesDynamic>();

            // Payment Plans
            Container.RegisterType<IPaymentPlans, PaymentPlans>();
            Container.RegisterType<IInstalments, Instalments>();

            // Knowledgebase
            Container.RegisterType<IKnowledgebaseDynamic, KnowledgebaseDynamic>();

            // Permissions
            Container.RegisterType<IPermissionsDynamic, PermissionsDynamic>();

            // ListView
            Container.RegisterType<IListViewsDynamic, ListViewsDynamic>();

            // Validation
            Container.RegisterType<IAttributeValidator, AttributeValidator>();

            // Reports
            Container.RegisterType<IReportsProductSalesHistory, ReportsProductSalesHistory>();
            Container.RegisterType<IReportsPurchaseHistory, ReportsPurchaseHistory>();

            // Feedback
            Container.RegisterType<IFeedbackViewFactory, FeedbackViewFactory>();
            // Unity builds each class here by resolving its constructor parameters from this
            // container. If one of these feedback types asks for another of them and that mapping
            // is removed, resolving the outer type fails, because an interface cannot be
            // constructed.
            Container.RegisterType<IFeedbackCoordinator, FeedbackCoordinator>();
            Container.RegisterType<IFeedbackRequestor, FeedbackRequestor>();
            Container.RegisterType<IFeedbackWebServiceProxy, FeedbackWebServiceProxy>();
            Container.RegisterType<IRatingRequestor, RatingRequestor>();
            Container.RegisterType<IReviewRequestor, ReviewRequestor>();

            // Countries
            Container.RegisterType<ICountriesDynamic, CountriesDynamic>();

            //dialogues
            Container.RegisterType<IDialogueOptionsDynamic, DialogueOptionsDynamic>();

            // Order Detail State
            Container.RegisterType<IOrderDetailStateDynamic, OrderDetailStateDynamic>();

            // Email
            Container.RegisterType<IEmailDynamic, EmailDynamic>();

            // view model data adapters
            Container.RegisterType<IReconciliationViewModelDataAdapter<ReconciliationViewModel>, ReconciliationViewModelDataAdapter>();
            // Each adapter interface is generic over its view model, so the closed type, for
            // example IAccountDetailsViewModelDataAdapter<AccountDetailsViewModel>, is the
            // registration key. Resolving the same interface with a different type argument finds
            // no mapping in this list.
            Container.RegisterType<IAccountDetailsViewModelDataAdapter<AccountDetailsViewModel>, AccountDetailsViewModelDataAdapter>();
            Container.RegisterType<ISupplierPickerViewModelDataAdapter<SupplierPickerViewModel>, SupplierPickerViewModelDataAdapter>();
            Container.RegisterType<IReconciliationsViewModelDataAdapter<ReconciliationsViewModel>, ReconciliationsViewModelDataAdapter>();
            Container.RegisterType<IReconciliationNewEditViewModelDataAdapter<ReconciliationNewEditViewModel>, ReconciliationNewEditViewModelDataAdapter>();
            Container.RegisterType<IPaymentPlanViewModelDataAdapter<PaymentPlanViewModel>, PaymentPlanViewModelDataAdapter>();
            Container.RegisterType<IVatReturnsViewModelDataAdapter<VatReturnsViewModel>, VatReturnsViewModelDataAdapter>();
            Container.RegisterType<IHmrcVatObligationsViewModelDataAdapter<HmrcVatObligationsViewModel>, HmrcVatObligationsViewModelDataAdapter>();
            Container.RegisterType<IVatReturnNewEditViewModelDataAdapter<VatReturnNewEditViewModel>, VatReturnNewEditViewModelDataAdapter>();
            Container.RegisterType<IKnowledgebaseViewModelDataAdapter<KnowledgebaseViewModel>, KnowledgebaseViewModelDataAdapter>();
            // IReportViewModelDataAdapter appears twice, once per closed type argument. Unity
            // treats the PurchasesReportViewModel and ProductSalesReportViewModel forms as
            // different keys, so neither replaces the other, and each report view model gets its
            // own adapter class.
            Container.RegisterType<IReportViewModelDataAdapter<PurchasesReportViewModel>, PurchasesReportViewModelDataAdapter>();
            Container.RegisterType<IReportViewModelDataAdapter<ProductSalesReportViewModel>, ProductSalesReportViewModelDataAdapter>();
            Container.RegisterType<IPosButtonsViewModelDataAdapter<PosButtonsViewModel>, PosButtonsViewModelDataAdapter>();
            Container.RegisterType<IPosButtonsLineItemsViewModelDataAdapter<PosButtonsLineItemsViewModel>, PosButtonsLineItemsViewModelDataAdapter>();
            Container.RegisterType<IProductsViewModelDataAdapter<ProductViewModel>, ProductViewModelDataAdapter>();
            Container.RegisterType<IProductDetailsViewModelDataAdapter<ProductDetailsViewModel>, ProductDetailsViewModelDataAdapter>();
            Container.RegisterType<IProductPricingViewModelDataAdapter<ProductPricingViewModel>, ProductPricingViewModelDataAdapter>();
            Container.RegisterType<IProductStockLevelsViewModelDataAdapter<ProductStockLevelsViewModel>, ProductStockLevelsViewModelDataAdapter>();
            Container.RegisterType<IProductAssemblyEditorViewModelDataAdapter<ProductAssemblyEditorViewModel>, ProductAssemblyEditorViewModelDataAdapter>();
            Container.RegisterType<IProductLocationsViewModelDataAdapter<ProductLocationsViewModel>, ProductLocationsViewModelDataAdapter>();
            Container.RegisterType<IProductConditionViewModelDataAdapter<ProductConditionViewModel>, ProductConditionViewModelDataAdapter>();
            Container.RegisterType<IProductNotesViewModelDataAdapter<ProductNotesViewModel>, ProductNotesViewModelDataAdapter>();
            Container.RegisterType<IProductInfoViewModelDataAdapter<ProductInfoViewModel>, ProductInfoViewModelDataAdapter>();
            Container.RegisterType<IProductInfoEditorViewModelDataAdapter<ProductInfoEditorViewModel>, ProductInfoEditorViewModelDataAdapter>();
            Container.RegisterType<IHtmlEditorViewModelDataAdapter<HtmlEditorViewModel>, HtmlEditorViewModelDataAdapter>();
            Container.RegisterType<IImageEditorViewModelDataAdapter<ImageEditorViewModel>, ImageEditorViewModelDataAdapter>();
            Container.RegisterType<IProductShippingViewModelDataAdapter<ProductShippingViewModel>, ProductShippingViewModelDataAdapter>();
            Container.RegisterType<IProductCommodityCodesViewModelDataAdapter<ProductCommodityCodesViewModel>, ProductCommodityCodesViewModelDataAdapter>();
            Container.RegisterType<IProductCommodityCodeEditorViewModelDataAdapter<ProductCommodityCodeEditorViewModel>, ProductCommodityCodeEditorViewModelDataAdapter>();
            Container.RegisterType<ICssEditorViewModelDataAdapter<CssEditorViewModel>, CssEditorViewModelDataAdapter>();
            Container.RegisterType<IAssemblyVersionsPickerViewModelDataAdapter<AssemblyVersionsPickerViewModel>, AssemblyVersionsPickerViewModelDataAdapter>();
            Container.RegisterType<IOrderDetailsProductsViewModelDataAdapter<OrderDetailsProductsViewModel>, OrderDetailsProductsViewModelDataAdapter>();
            Container.RegisterType<IPurchaseDetailsProductsViewModelDataAdapter<PurchaseDetailsProductsViewModel>, PurchaseDetailsProductsViewModelDataAdapter>();
            Container.RegisterType<IAutoStockControlViewModelDataAdapter<AutoStockControlViewModel>, AutoStockControlViewModelDataAdapter>();
            Container.RegisterType<IProductPickerLiteViewModelDataAdapter<ProductPickerLiteViewModel>, ProductPickerLiteViewModelDataAdapter>();
            Container.RegisterType<IReportViewerViewModelDataAdapter<ReportViewerViewModel>, ReportViewerViewModelDataAdapter>();
            Container.RegisterType<IVatAdjustmentsViewModelDataAdapter<VatAdjustmentsViewModel>,VatAdjustmentsViewModelDataAdapter>();
            Container.RegisterType<IVatAdjustmentEditorViewModelDataAdapter<VatAdjustmentEditorViewModel>,VatAdjustmentEditorViewModelDataAdapter>();
            Container.RegisterType<IConstantTotalEditorViewModelDataAdapter<ConstantTotalEditorViewModel>,ConstantTotalEditorViewModelDataAdapter>();
            Container.RegisterType<IStateQtyReducerViewModelDataAdapter<StateQtyReducerViewModel>, StateQtyReducerViewModelDataAdapter>();
            Container.RegisterType<IOrderDetailPurchasesViewModelDataAdapter<OrderDetailPurchasesViewModel>, OrderDetailPurchasesViewModelDataAdapter>();
            Container.RegisterType<IOrderPickerByAssemblyVersionViewModelDataAdapter<OrderPickerByAssemblyVersionViewModel>, OrderPickerByAssemblyVersionViewModelDataAdapter>();
            Container.RegisterType<IProductsRelatedAssembliesViewModelDataAdapter<ProductsRelatedAssembliesViewModel>, ProductsRelatedAssembliesViewModelDataAdapter>();
            Container.RegisterType<IPurchaseReceiverViewModelDataAdapter<PurchaseReceiverViewModel>, PurchaseReceiverViewModelDataAdapter>();
            Container.RegisterType<IStockReallocatorViewModelDataAdapter<StockReallocatorViewModel>, StockReallocatorViewModelDataAdapter>();

            // VM THIRD PARTY SERVICES
            // helpers
            Container.RegisterType<IProductInfoHtmlBuilder, ProductInfoHtmlBuilder>();
            // These helpers are transient, so any state a tracker or executor keeps belongs to the
            // instance injected into one consumer and is not handed to other view models by the
            // container.
            Container.RegisterType<IProductPricingPropertyUpdateTracker,ProductPricingPropertyUpdateTracker>();
            Container.RegisterType<IDelayedExecutor,DelayedExecutor>();
            Container.RegisterType<IKnowledgebaseHtmlArticleFormatter,KnowledgebaseHtmlArticleFormatter>();
            Container.RegisterType<IReconciliationInterestAndFeesHandler, ReconciliationInterestAndFeesHandler>();
            Container.RegisterType<IQtyPrompter,QtyPrompter>();

            // quasi services - view model to view model sharing
            Container.RegisterType<IAssembliesStockControlSharedViewModel, AssembliesStockControlSharedViewModel>();
            // These are transient like everything above the final block. Two separate Resolve
            // calls return two objects, so sharing through them only happens when the same
            // instance is passed from one view model to another.
            Container.RegisterType<IProductEditorPricingLogic, ProductEditorPricingLogic>();
            Container.RegisterType<IProductEditorPricingMaths, ProductEditorPricingMaths>();

            // prompters
            Container.RegisterType<IStringPromptDialogueValidator, ProductLocationStringPromptDialogueValidator>();

            // Stock Control & Orders & Purchases Shared Helpers
            Container.RegisterType<IRadGridColumnHandler, RadGridColumnHandler>();
            Container.RegisterType<IRadGridColumnDestinationLauncher, RadGridColumnDestinationLauncher>();
            Container.RegisterType<IPurchaseDetailFactory, PurchaseDetailFactory>();
            // The factory and the detail type it is named for are both registered. Resolving
            // IPurchaseDetail directly yields a new PurchaseDetail, never one held by another
            // caller.
            Container.RegisterType<IPurchaseDetail, PurchaseDetail>();
            Container.RegisterType<IItemReceiver, ItemReceiver>();
            // Two IConstantTotalItemListBuilder mappings coexist, this one and the
            // IStateQtyCollection one further down, because their type arguments differ. Purchase
            // lines use ObservableCollection<IPurchaseDetailDetail>, while order details use
            // IStateQtyCollection.
            Container.RegisterType<IConstantTotalItemListBuilder<ObservableCollection<IPurchaseDetailDetail>>, PurchasesConstantTotalItemListBuilder>();
            Container.RegisterType<IAssemblyPricingSynchroniser, AssemblyPricingSynchroniser>();
            Container.RegisterType<IAssemblyVersionDeletionGuard, AssemblyVersionDeletionGuard>();
            // The class is named through its namespace path starting at ViewModels. This binds
            // this exact Order type regardless of any other type called Order that the using
            // directives bring into scope.
            Container.RegisterType<IOrder, ViewModels.Orders.Order.Order>();
            Container.RegisterType<IOrderStatusContextFactory, OrderStatusContextFactory>();
            Container.RegisterType<IOrderLoader, OrderLoader>();
            Container.RegisterType<IOrderInternalNoteAdder, OrderInternalNoteAdder>();
            Container.RegisterType<IOrderDetailFactory, OrderDetailFactory>();
            Container.RegisterType<IOrderDetail, OrderDetail>();
            Container.RegisterType<IConstantTotalItemListBuilder<IStateQtyCollection>, OrderDetailsConstantTotalItemListBuilder>();
            Container.RegisterType<IOrderDetailQtyGuard, OrderDetailQtyGuard>();
            Container.RegisterType<IObservableCollectionHierarchy<IOrderDetail>, OrderDetailHierarchy>();
            Container.RegisterType<IOrderDetailStatusContextFactory, OrderDetailStatusContextFactory>();
            Container.RegisterType<IStateQtyCollection,StateQtyCollection>();
            Container.RegisterType<IAllocationManager,AllocationManager>();
            Container.RegisterType<IStockControlHelpers,StockControlHelpers>();
            Container.RegisterType<IStockController,StockController>();
            Container.RegisterType<IStockControlProductDeliverer,StockControlProductDeliverer>();
            Container.RegisterType<IAssemblyFulfiller, AssemblyFulfiller>();
            Container.RegisterType<IStockControlDiffer, StockControlDiffer>();
            Container.RegisterType<IStockDeallocator, StockDeallocator>();
            Container.RegisterType<IStockReallocator, StockReallocator>();

            // stock control strategies
            Container.RegisterType<IStockControlAction,FulfilmentStockControlAction>("Fulfilment");
            // This block holds twelve named mappings on one interface, the Fulfilment line above
            // included. Unity keys each by interface plus name, so
            // Resolve<IStockControlAction>("Purchasing") returns a new
            // PurchasingStockControlAction, and ResolveAll returns one new instance per named
            // entry. No unnamed IStockControlAction mapping is made here, so a name that matches
            // none of these strings has nothing to fall back on.
            Container.RegisterType<IStockControlAction,AllocationAssemblyStockControlAction>("AllocationAssembly");
            Container.RegisterType<IStockControlAction,AllocationComponentStockControlAction>("AllocationComponent");
            Container.RegisterType<IStockControlAction,PurchasingStockControlAction>("Purchasing");
            Container.RegisterType<IStockControlAction,WaitingForPartsStockControlAction>("WaitingForParts");
            Container.RegisterType<IStockControlAction,AssemblingStockControlAction>("Assembling");
            // The key is "Kitted" while the class is KittedDecreasedStockControlAction, so callers
            // must pass the key string, not a name derived from the class.
            Container.RegisterType<IStockControlAction,KittedDecreasedStockControlAction>("Kitted");
            Container.RegisterType<IStockControlAction,OverAllocationStockControlAction>("OverAllocation");
            Container.RegisterType<IStockControlAction,UnderAllocationStockControlAction>("UnderAllocation");
            Container.RegisterType<IStockControlAction,NonAllocatableComponentStockControlAction>("NonAllocatableComponent");
            Container.RegisterType<IStockControlAction,PickingDecreasedStockControlAction>("PickingDecreased");
            Container.RegisterType<IStockControlAction,ReturnedStockControlAction>("Returned");

            // stock control diff strategies
            Container.RegisterType<IStockControlDiff,StockControlDiffPurchasing>("Purchasing");
            // The diff strategies, starting with the Purchasing line above, reuse five names from
            // the action block: Purchasing, Kitted, WaitingForParts, Assembling and Returned. This
            // is allowed because the interface is part of the key. For example, "Kitted" resolves
            // to KittedDecreasedStockControlAction for IStockControlAction and to
            // StockControlDiffKitted for IStockControlDiff.
            Container.RegisterType<IStockControlDiff,StockControlDiffOnOrder>("OnOrder");
            Container.RegisterType<IStockControlDiff,StockControlDiffPicking>("Picking");
            Container.RegisterType<IStockControlDiff,StockControlDiffKitted>("Kitted");
            Container.RegisterType<IStockControlDiff,StockControlDiffFulfilled>("Fulfilled");
            Container.RegisterType<IStockControlDiff,StockControlDiffWaitingForParts>("WaitingForParts");
            Container.RegisterType<IStockControlDiff,StockControlDiffAssembling>("Assembling");
            Container.RegisterType<IStockControlDiff,StockControlDiffWaitingToGo>("WaitingToGo");
            Container.RegisterType<IStockControlDiff,StockControlDiffDelivered>("Delivered");
            Container.RegisterType<IStockControlDiff,StockControlDiffReturned>("Returned");

            // auto purchaser
            Container.RegisterType<IAutoPurchaser, AutoPurchaser>();

            // status state machines
            Container.RegisterType<IPurchaseStatusStateMachineFactory, PurchaseStatusStateMachineFactory>();
            // Each resolve of IPurchaseStatusStateMachine produces a new machine, so no machine
            // instance is shared between two resolves, whether they come through the factory's
            // interface or directly.
            Container.RegisterType<IPurchaseStatusStateMachine, PurchaseStatusStateMachine>();

            // POS
            Container.RegisterType<IPosOrder, PosOrder>();
            Container.RegisterType<IPosOrderCompleter, PosOrderCompleter>();

            // HMRC
            Container.RegisterType<IPelviriaCloudApiHmrcProxy, PelviriaCloudApiHmrcProxy>();
            // The HMRC token, authorisation and VAT API services are all transient. Two separate
            // resolves of IHmrcTokens yield two objects that share nothing through the container.
            Container.RegisterType<IHmrcTokens, HmrcTokens>();
            Container.RegisterType<IHmrcAuthorisationProcessor, HmrcAuthorisationProcessor>();
            Container.RegisterType<IHmrcAuthorisationWebsiteLauncher, HmrcAuthorisationWebsiteLauncher>();
            Container.RegisterType<IHmrcVatApi, HmrcVatApi>();
            Container.RegisterType<IAddNewVatReturnLogic,AddNewVatReturnLogic>();
            // Whatever resolves IHmrcClientSecurityDataBuilder receives the WPF-specific builder;
            // changing this line changes that for every consumer at once.
            Container.RegisterType<IHmrcClientSecurityDataBuilder, HmrcWpfClientSecurityDataBuilder>();
            Container.RegisterType<IHmrcHeaders, HmrcHeaders>();

            // finance
            Container.RegisterType<IReconciliationInterestAndFeesHandler, ReconciliationInterestAndFeesHandler>();
            Container.RegisterType<IPaymentPlansMenuGetter, PaymentPlansMenuGetter>();

            // orders
            Container.RegisterType<IAutoInvoiceMarker, AutoInvoiceMarker>();
            Container.RegisterType<IOrderPaidLogicHandler, OrderPaidLogicHandler>();
            Container.RegisterType<IOrderInvoicedPOSLogicHandler, OrderInvoicedPosLogicHandler>();

            // POS
            Container.RegisterType<IPaymentPlansLogic, PaymentPlansLogic>();

            // Purchases
            Container.RegisterType<IPurchasePaidLogicHandler, PurchasePaidLogicHandler>();

            // CSV
            Container.RegisterType<ICsvFileExporterDestinationGetter,CsvFileExporterDestinationGetter>();
            // The destination getter and the saver are non-generic. The exporter and file creator
            // that follow are closed over VatReturnItem, so ICsvFileExporter<T> for any other T
            // has no mapping here.
            Container.RegisterType<ICsvFileExporterSaver,CsvDiskFileExporterSaver>();
            Container.RegisterType<ICsvFileExporter<VatReturnItem>,VatReturnItemCsvFileExporter>();
            Container.RegisterType<ICsvExportFileCreator<VatReturnItem>,VatReturnItemCsvExportFileCreator>();

            // Message bus
            Container.RegisterType<IMessageBus,Pelviria.MessageBus.MessageBus>();

            // Processes
            Container.RegisterType<IProcessExecutor, ProcessExecutor>();

            // Environment
            Container.RegisterType<IEnvironment,SystemEnvironment>();
            Container.RegisterType<IWmi,Wmi>();

            // Credit control
            Container.RegisterType<ICreditControlScenarioFactory, CreditControlScenarioFactory>();
            Container.RegisterType<ICreditControlManager, CreditControlManager>();

            // Utils
            Container.RegisterType<IImaging, Imaging>();

            // Info
            Container.RegisterType<IImageResizer,ImageResizer>();
            Container.RegisterType<IHtmlInfoPrinter,HtmlInfoPrinter>();

            // IXTETOR.DAL
            Container.RegisterType<IStringCompressor,StringCompressor>();
            // The namespace is written out in full so the interface binds to the IXTETOR.Web type. The vendor
            // website's sign-in service is the stand-in's (stubs/Pelviria.WebsiteSignIn).
            Container.RegisterType<IXTETOR.Web.IPelviriaWebsiteSecurityProxy,Pelviria.WebsiteSignIn>();
            Container.RegisterType<IRenvaTraConnectorDynamic,RenvaTraConnectorDynamic>();

            // ObservableCollection Hierarchies
            Container.RegisterType<IObservableCollectionHierarchy<IOrderDetail>, OrderDetailHierarchy>();

            // container controlled lifetimes - core system singletons
            Container.RegisterType<IMessageBus, Pelviria.MessageBus.MessageBus>(new ContainerControlledLifetimeManager());
            // The IMessageBus line above repeats the earlier transient mapping with
            // ContainerControlledLifetimeManager. Because a later RegisterType for the same
            // interface and name replaces the earlier one, all resolvers share one bus only while
            // this block stays after the first mapping. MessageBus is written with its full
            // namespace because, inside Pelviria.Pro.WPF, a bare MessageBus binds to the namespace
            // Pelviria.MessageBus. From here on, each type is created once, on first resolve, and
            // held by the container.
            Container.RegisterType<IPelviriaUser, PelviriaUser>(new ContainerControlledLifetimeManager());
            // PermissionCache is a container singleton, so permissions cached through one consumer
            // are the same ones every other consumer reads. A transient mapping here would give
            // each consumer a separate cache of its own.
            Container.RegisterType<IPermissionCache, PermissionCache>(new ContainerControlledLifetimeManager());
            // There is one UserSettings instance per container, so a change made through one
            // injected reference is seen through every other reference the container hands out.
            Container.RegisterType<IUserSettings, UserSettings>(new ContainerControlledLifetimeManager());
            // IDialogueOptions gets a shared instance, while IDialogueOptionsDynamic, mapped
            // earlier without a lifetime manager, stays transient. The two interfaces are separate
            // keys and do not affect each other.
            Container.RegisterType<IDialogueOptions, DialogueOptions>(new ContainerControlledLifetimeManager());
        }
    }
}
