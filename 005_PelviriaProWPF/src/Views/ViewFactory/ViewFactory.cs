/*
 * Builds the application's WPF windows and WinForms forms together with their view models,
 * resolving each dependency from IoC.Container and, for most view models, passing itself along as
 * the view factory. Three static dictionaries shared by every ViewFactory instance track what is
 * open, each keyed by the view's type name followed by a caller-supplied key. SingleInstanceViews
 * and SingleInstanceForms let a Create method hand back an already open window or form for the
 * same record instead of building a second one, while ViewRegistry lists the windows that
 * CloseAllWpfWindows later closes. A single-instance Create method first looks up its key and only
 * builds, registers and returns a new view when that lookup finds nothing live. A window can be
 * owned by a WinForms window through an integer handle, where 0 means no owner.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Forms.Integration;
using System.Windows.Interop;
using Unity;
using Pelviria.Pro.WPF.Classes.Customers;
using static Pelviria.Shared.Orders;
using static Pelviria.Shared.Purchases;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Classes.Suppliers;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;
using Pelviria.Shared;
using Pelviria.Ebay;
using Pelviria.Hmrc;
using Pelviria.Pro.WPF.Classes.DataGrid;
using Pelviria.Pro.WPF.Classes.Export.CSV;
using Pelviria.Pro.WPF.Classes.Export.CSV.Interfaces;
using Pelviria.Pro.WPF.Classes.Execution;
using Pelviria.Pro.WPF.Classes.Finance;
using Pelviria.Pro.WPF.Classes.Products.Info;
using Pelviria.Pro.WPF.Connections;
using Pelviria.Pro.WPF.ViewModels;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Pelviria.Pro.WPF.ViewModels.Finance.Accounts;
using Pelviria.Pro.WPF.ViewModels.Finance.PaymentPlans;
using Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation;
using Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Generic;
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.Pro.WPF.ViewModels.Knowledgebase;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.AutoPurchaser;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.PurchaseBrowser;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.StateQtyReducer;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Actions;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderPicker;
using Pelviria.Pro.WPF.ViewModels.POS;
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
using Pelviria.Pro.WPF.Views.Connections;
using Pelviria.Pro.WPF.Views.Debugging;
using Pelviria.Pro.WPF.Views.Finance.Accounts;
using Pelviria.Pro.WPF.Views.Finance.PaymentPlans;
using Pelviria.Pro.WPF.Views.Finance.Reconciliation;
using Pelviria.Pro.WPF.Views.Finance.VatReturns;
using Pelviria.Pro.WPF.Views.Finance.VatReturns.Adjustments;
using Pelviria.Pro.WPF.Views.Generic.ConstantTotaliser;
using Pelviria.Pro.WPF.Views.Generic.QtyPrompter;
using Pelviria.Pro.WPF.Views.Knowledgebase;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor.PurchaseBrowser;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor.StateQtyReducer;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor.StockControl;
using Pelviria.Pro.WPF.Views.Orders.OrderPicker;
using Pelviria.Pro.WPF.Views.Orders;
using Pelviria.Pro.WPF.Views.POS;
using Pelviria.Pro.WPF.Views.POS.Orders;
using Pelviria.Pro.WPF.Views.Products.AssemblyEditor;
using Pelviria.Pro.WPF.Views.Products.CommodityCodes;
using Pelviria.Pro.WPF.Views.Products.InfoEditor;
using Pelviria.Pro.WPF.Views.Purchases.PurchaseEditor;
using Pelviria.Pro.WPF.Views.Purchases.Receiver;
using Pelviria.Pro.WPF.Views.Reports.Viewer;
using Pelviria.Pro.WPF.ViewModels.Security;
using Pelviria.User;
using Telerik.Windows.Documents.Model;

using Pelviria.WinForms;
using Pelviria.Pro.WPF.Views.Customers;
using Pelviria.Pro.WPF.Views.Products;
using Pelviria.Pro.WPF.Views.Purchases;
using Pelviria.WinForms.Products;
using Pelviria.WPF.Framework.Interfaces;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using Pelviria.WPF.Framework.Views;
using Pelviria.Pro.WPF.Views.Reports.ProductReporting;
using Pelviria.Pro.WPF.Classes.Purchases;
using Pelviria.Processes;
using Pelviria.WPF.Framework;
using Pelviria.Feedback;
using Pelviria.Pro.WPF.Security;
using Pelviria.Pro.WPF.Views.Generic;
using IXTETOR.DAL;
using Pelviria.Pro.WPF.Classes;
using IXTETOR.Data;
using Pelviria.Pro.WPF.Views.Products.ProductPickerLite;
using static IXTETOR.Products.Info.Images;
using Pelviria.Pro.WPF.Views.About;
using Pelviria.Pro.WPF.Views.Security;
using Pelviria.Pro.WPF.Views.Suppliers;
using Pelviria.Pro.WPF.ViewModels.Reports.Viewer;

namespace Pelviria.Pro.WPF.Views.ViewFactory
{
	/// <summary>
	/// Implements IViewFactory; many view models built here take this instance as a constructor
	/// argument, so they share the same static registries.
	/// </summary>
	public class ViewFactory : IViewFactory
	{
		/// <summary>
		/// Open windows that must exist only once per key, stored as type name plus key, e.g. a
		/// ProductView for SKU 42 is stored under "ProductView42". An entry outlives its window
		/// until a lookup finds IsLoaded false and removes it, or DeregisterSingleInstanceView is
		/// called with the matching key.
		/// </summary>
		private static Dictionary<string, Window> SingleInstanceViews { get; set; }
		/// <summary>
		/// Windows passed to RegisterView, keyed the same way; a later registration under the same
		/// composite key replaces the earlier entry, so with an empty key only the newest window of
		/// each type is held here and reached by CloseAllWpfWindows.
		/// </summary>
		private static Dictionary<string, Window> ViewRegistry { get; set; }
		/// <summary>
		/// WinForms counterpart of SingleInstanceViews; a form that reports IsDisposed is treated
		/// as gone and removed on the next lookup.
		/// </summary>
		private static Dictionary<string, System.Windows.Forms.Form> SingleInstanceForms { get; set; }

		/// <summary>
		/// The dictionaries are static, so only the first instance creates them; every later
		/// instance finds them non-null and reuses them, which makes windows opened through one
		/// factory visible to all others.
		/// </summary>
		public ViewFactory()
		{

			if (SingleInstanceViews == null)
			{
				SingleInstanceViews = new Dictionary<string, Window>();
			}

			if (SingleInstanceForms == null)
			{
				SingleInstanceForms = new Dictionary<string, System.Windows.Forms.Form>();
			}

			if (ViewRegistry == null)
			{
				ViewRegistry = new Dictionary<string, Window>();
			}
		}

		/// <summary>
		/// Returned without any registration, owner or keyboard interop, so CloseAllWpfWindows does
		/// not reach it.
		/// </summary>
		public QtyPrompterView CreateQtyPrompterView(int maxQty)
		{
			return new QtyPrompterView(maxQty);
		}

		/// <summary>
		/// Resolves the notifier and the permissions data access on every call and builds the view
		/// model with the permission text and mnemonic; the view is not added to ViewRegistry.
		/// </summary>
		public SupervisorApprovalView CreateSupervisorApprovalView(string permissionDescription, string permissionMnemonic)
		{
			var userNotification = IoC.Container.Resolve<IUserNotification>();
			var dataAccess = IoC.Container.Resolve<IPermissionsDynamic>();
			var viewModel = new SupervisorApprovalViewModel(permissionDescription, permissionMnemonic, userNotification, dataAccess);
			return new SupervisorApprovalView(viewModel);
		}

		public TraceLogViewer CreateTraceLogViewerView(int winFormOwnerHandle = 0)
		{

			var viewModel = new TraceLogViewerViewModel();
			var view = new TraceLogViewer(viewModel);

			// A non-zero handle makes the Win32 window with that handle the owner of this WPF
			// window, so the window stays above its owner; 0 leaves it unowned. The int handle is
			// converted to IntPtr for the helper.
			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			// A modeless WPF window opened from a WinForms message loop needs this so keyboard
			// input such as typing and tab navigation is forwarded to it.
			ElementHost.EnableModelessKeyboardInterop(view);
			// Registered with an empty key, so the composite key is just the type name and a
			// second trace viewer takes over the first one's ViewRegistry entry.
			RegisterView(view, string.Empty);

			return view;

		}

		public StockReallocatorView CreateStockReallocatorView(int sku, int qty, int winFormOwnerHandle = 0)
		{

			var adapter = IoC.Container.Resolve<IStockReallocatorViewModelDataAdapter<StockReallocatorViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// The owner handle goes to the view model as well as to the window, and the view model
			// also receives this factory.
			var viewModel = new StockReallocatorViewModel(sku, qty, adapter, this, msgBus, notifier, validator, winFormOwnerHandle);
			var view = new StockReallocatorView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			// Unlike the trace log viewer, this window gets ownership and registration but no
			// EnableModelessKeyboardInterop call.
			RegisterView(view, string.Empty);

			return view;

		}

		public PurchaseReceiverView CreatePurchaseReceiverView(PurchaseDetailsProductsViewModel viewModel, int winFormOwnerHandle = 0)
		{

			var adapter = IoC.Container.Resolve<IPurchaseReceiverViewModelDataAdapter<PurchaseReceiverViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// The caller's PurchaseDetailsProductsViewModel is passed into the receiver view model
			// as an argument rather than a new one being built here.
			var vm = new PurchaseReceiverViewModel(viewModel, adapter, this, msgBus, notifier, validator, winFormOwnerHandle);
			var view = new PurchaseReceiverView(vm);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			RegisterView(view, string.Empty);

			return view;

		}

		public ProductsRelatedAssembliesView CreateProductsRelatedAssembliesView(List<int> assemblyVersionsList, int winFormOwnerHandle = 0)
		{

      // The single-instance key is the JSON form of the list, so a later call whose list
      // serialises identically, same values in the same order, gets the open window back, while
      // the same values in another order open a second window.
      var key = IXTETOR.Helpers.SerialiseToJson(assemblyVersionsList);

      // The lookup has to run before RegisterSingleInstanceView: it removes a stale entry left by
      // a closed window, and without that removal the Add in RegisterSingleInstanceView would
      // throw on the duplicate key.
      var existingViewInstance = GetExistingSingleInstanceView(typeof(ProductsRelatedAssembliesView), key);

			if (existingViewInstance != null)
			{
				RestoreViewState(existingViewInstance);
				// The cast holds because the composite key begins with this type's name, which is
				// what RegisterSingleInstanceView stored for a view of this type.
				return (ProductsRelatedAssembliesView)existingViewInstance;
			}
			
			var adapter = IoC.Container.Resolve<IProductsRelatedAssembliesViewModelDataAdapter<ProductsRelatedAssembliesViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new ProductsRelatedAssembliesViewModel(assemblyVersionsList, adapter, this, msgBus, notifier, validator, winFormOwnerHandle);
			var view = new ProductsRelatedAssembliesView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

      // The single-instance entry uses the JSON key, but ViewRegistry receives an empty key, so of
      // several open related-assemblies windows only the newest is closed by CloseAllWpfWindows.
      RegisterSingleInstanceView(view, key);
			RegisterView(view, string.Empty);

			return view;

		}

		public OrderPickerByAssemblyVersionView CreateOrderPickerByAssemblyVersionView(int assemblyId, int winFormOwnerHandle = 0)
		{

			// One picker per assembly id; e.g. id 17 gives the composite key
			// "OrderPickerByAssemblyVersionView17", used for both the single-instance entry and
			// ViewRegistry below.
			var existingViewInstance = GetExistingSingleInstanceView(typeof(OrderPickerByAssemblyVersionView), assemblyId.ToString());

			if (existingViewInstance != null)
			{
				RestoreViewState(existingViewInstance);
				return (OrderPickerByAssemblyVersionView)existingViewInstance;
			}

			var adapter = IoC.Container.Resolve<IOrderPickerByAssemblyVersionViewModelDataAdapter<OrderPickerByAssemblyVersionViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();

			var viewModel = new OrderPickerByAssemblyVersionViewModel(assemblyId, adapter, this, msgBus, notifier, validator);
			var view = new OrderPickerByAssemblyVersionView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			RegisterSingleInstanceView(view, assemblyId.ToString());
			RegisterView(view, assemblyId.ToString());

			return view;

		}

		/// <summary>
		/// Not single-instance: two calls for the same order detail build two windows, and the
		/// second replaces the first in ViewRegistry because both use the orderDetailsId key. The
		/// owner handle has no default here and must be supplied.
		/// </summary>
		public OrderDetailPurchasesView CreateOrderDetailPurchasesView(int orderDetailsId, Pelviria.Shared.Purchases.PurchaseStatus purchaseStatus, int winFormOwnerHandle)
		{

			var adapter = IoC.Container.Resolve<IOrderDetailPurchasesViewModelDataAdapter<OrderDetailPurchasesViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new OrderDetailPurchasesViewModel(orderDetailsId, purchaseStatus, adapter, this, msgBus, notifier, validator);
			var view = new OrderDetailPurchasesView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			RegisterView(view, orderDetailsId.ToString());

			return view;

		}

		/// <summary>
		/// Has no owner handle or keyboard interop; the description, both quantities and the
		/// caller's state collection go to the view model unchanged.
		/// </summary>
		public StateQtyReducerView CreateStateQtyReducerView(string description, int currentQty, int targetQty, IStateQtyCollection stateQtyCollection)
		{

			var adapter = IoC.Container.Resolve<IStateQtyReducerViewModelDataAdapter<StateQtyReducerViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new StateQtyReducerViewModel(description, currentQty, targetQty, stateQtyCollection, adapter, this, msgBus, notifier, validator);
			var view = new StateQtyReducerView(viewModel);
			RegisterView(view, string.Empty);
			return view;

		}

		/// <summary>
		/// The item list builder and the texts pass straight through to the view model; the window
		/// is registered with an empty key like the other dialogs.
		/// </summary>
		public ConstantTotalEditorView CreateConstantTotalEditorView(IGenericConstantTotalItemListBuilder constantTotalItemListBuilder, string title, string headerText, int selectedToItemId)
		{

			var adapter = IoC.Container.Resolve<IConstantTotalEditorViewModelDataAdapter<ConstantTotalEditorViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new ConstantTotalEditorViewModel(constantTotalItemListBuilder, title, headerText, selectedToItemId, adapter, this, msgBus, notifier, validator);
			var view = new ConstantTotalEditorView(viewModel);
			RegisterView(view, string.Empty);
			return view;

		}

		/// <summary>
		/// The message and product list pass straight to the view model; only the newest picker of
		/// this type stays in ViewRegistry.
		/// </summary>
		public ProductPickerLiteView CreateProductPickerLiteView(string message, List<IXTETOR.db.Product> products)
		{

			var adapter = IoC.Container.Resolve<IProductPickerLiteViewModelDataAdapter<ProductPickerLiteViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new ProductPickerLiteViewModel(message, products, adapter, this, msgBus, notifier, validator);
			var view = new ProductPickerLiteView(viewModel);
			RegisterView(view, string.Empty);
			return view;

		}

		/// <summary>
		/// The view is built directly from the connections object, which defaults to null; no view
		/// model or container lookup is made here.
		/// </summary>
		public ConnectionManagerView CreateConnectionManagerView(Pelviria.Pro.WPF.Connections.Connections conns = null, int winFormOwnerHandle = 0)
		{
			var view = new ConnectionManagerView(conns);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			RegisterView(view, string.Empty);
			return view;
		}

		public PurchaseDetailsProductsView CreatePurchaseDetailsProductsView(Purchase purchase)
		{

			// This builder is resolved for the purchase detail collection type, matching the
			// ObservableCollection of IPurchaseDetailDetail that the view model works on.
			var iConstantTotalItemListBuilder = IoC.Container.Resolve<IConstantTotalItemListBuilder<ObservableCollection<IPurchaseDetailDetail>>>();
			var adapter = IoC.Container.Resolve<IPurchaseDetailsProductsViewModelDataAdapter<PurchaseDetailsProductsViewModel>>();
			var purchaseStatusStateMachineFactory = IoC.Container.Resolve<IPurchaseStatusStateMachineFactory>();
			var pdResultProcessor = IoC.Container.Resolve<IItemReceiver>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// The tax value comes from IXTETOR.Tax.Default() and not from the container.
			var vm = new PurchaseDetailsProductsViewModel(purchase, iConstantTotalItemListBuilder, adapter, IXTETOR.Tax.Default(), purchaseStatusStateMachineFactory, pdResultProcessor, this, msgBus, notifier, validator);
			// Returned without RegisterView, owner or keyboard interop, so the caller decides how
			// the view is hosted and CloseAllWpfWindows does not reach it.
			var view = new PurchaseDetailsProductsView(vm);
			return view;

		}

		public AutoStockControlView CreateAutoStockControlView(List<IStockControlChange> stockControlChanges, int winFormOwnerHandle)
		{

			var adapter = IoC.Container.Resolve<IAutoStockControlViewModelDataAdapter<AutoStockControlViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// The change list goes straight to the view model, which, unlike most view models
			// here, is not given this factory.
			var adcVm = new AutoStockControlViewModel(stockControlChanges, adapter, msgBus, notifier, validator);
			var view = new AutoStockControlView(adcVm);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			RegisterView(view, string.Empty);

			return view;

		}

		public OrderDetailsProductsView CreateOrderDetailsProductsView(IOrder order, StockControlModes stockControlMode, int winFormOwnerHandle)
		{
			// Delegates to CreateOrderDetailsProductsViewModel so this view and any direct caller
			// of that method get identical view model wiring.
			return new OrderDetailsProductsView(CreateOrderDetailsProductsViewModel(order, stockControlMode, winFormOwnerHandle));
		}

		/// <summary>
		/// Builds a StockController from the data-access services, stock helpers, the assembly
		/// fulfiller and the stock-control actions, then hands it, with the auto purchaser and
		/// differ, to a new order details view model.
		/// </summary>
		public OrderDetailsProductsViewModel CreateOrderDetailsProductsViewModel(IOrder order, StockControlModes stockControlMode, int winFormOwnerHandle = 0)
		{

			var autoPurchaser = IoC.Container.Resolve<IAutoPurchaser>();
			var differ = IoC.Container.Resolve<IStockControlDiffer>();
			// The same hierarchy instance goes to both the StockController and the view model
			// below, so both work on one order-detail hierarchy.
			var odObservableCollectionHierarchy = IoC.Container.Resolve<IObservableCollectionHierarchy<IOrderDetail>>();
			var adapter = IoC.Container.Resolve<IOrderDetailsProductsViewModelDataAdapter<OrderDetailsProductsViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var productsDynamicDataAccess = IoC.Container.Resolve<IProductsDynamic>();
			var ordersDynamicDataAccess = IoC.Container.Resolve<IOrdersDynamic>();
			var orderDetailsStateDynamic = IoC.Container.Resolve<IOrderDetailStateDynamic>();
			// ResolveAll yields the collection of IStockControlAction registrations held by the
			// container, and the controller receives that whole collection.
			var stockControlActions = IoC.Container.ResolveAll<IStockControlAction>();
			var stockControlHelpers = IoC.Container.Resolve<IStockControlHelpers>();
			var assemblyFulfiller = IoC.Container.Resolve<IAssemblyFulfiller>();
			var userNotification = IoC.Container.Resolve<IUserNotification>();
			// Created with new rather than resolved, so each view model gets its own controller;
			// this factory is passed to it as well.
			var stockController = new StockController(productsDynamicDataAccess, ordersDynamicDataAccess, orderDetailsStateDynamic, stockControlActions, stockControlHelpers, assemblyFulfiller, odObservableCollectionHierarchy, this, userNotification);
			var vm = new OrderDetailsProductsViewModel(order, stockControlMode, autoPurchaser, stockController, differ, odObservableCollectionHierarchy, adapter, this, msgBus, notifier, validator, winFormOwnerHandle);
			return vm;
		}

		/// <summary>
		/// Repeats the wiring of CreateOrderDetailsProductsViewModel inline and wraps the result in
		/// the point-of-sale view; nothing is registered and no owner is applied to the view.
		/// </summary>
		public PosOrderDetailsView CreatePosOrderDetailsView(IOrder order, StockControlModes stockControlMode, int winFormOwnerHandle)
		{

			var autoPurchaser = IoC.Container.Resolve<IAutoPurchaser>();
			var differ = IoC.Container.Resolve<IStockControlDiffer>();
			var odObservableCollectionHierarchy = IoC.Container.Resolve<IObservableCollectionHierarchy<IOrderDetail>>();
			var odAdapter = IoC.Container.Resolve<IOrderDetailsProductsViewModelDataAdapter<OrderDetailsProductsViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var productsDynamicDataAccess = IoC.Container.Resolve<IProductsDynamic>();
			var ordersDynamicDataAccess = IoC.Container.Resolve<IOrdersDynamic>();
			var orderDetailsStateDynamic = IoC.Container.Resolve<IOrderDetailStateDynamic>();
			var stockControlActions = IoC.Container.ResolveAll<IStockControlAction>();
			var stockControlHelpers = IoC.Container.Resolve<IStockControlHelpers>();
			var assemblyFulfiller = IoC.Container.Resolve<IAssemblyFulfiller>();
			var userNotification = IoC.Container.Resolve<IUserNotification>();

			var stockController = new StockController(productsDynamicDataAccess, ordersDynamicDataAccess, orderDetailsStateDynamic, stockControlActions, stockControlHelpers, assemblyFulfiller, odObservableCollectionHierarchy, this, userNotification);
			var orderDetailsVm = new OrderDetailsProductsViewModel(order, stockControlMode, autoPurchaser, stockController, differ, odObservableCollectionHierarchy, odAdapter, this, msgBus, notifier, validator, winFormOwnerHandle);

			var settings = IoC.Container.Resolve<IUserSettings>();
			var vm = orderDetailsVm;
			var view = new PosOrderDetailsView(vm);

			return view;

		}

		public AssemblyVersionsPickerView CreateAssemblyVersionsPickerView(int sku)
		{

			var adapter = IoC.Container.Resolve<IAssemblyVersionsPickerViewModelDataAdapter<AssemblyVersionsPickerViewModel>>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// The picker gets only its adapter and validator, with no message bus, notifier or
			// factory.
			var viewModel = new AssemblyVersionsPickerViewModel(sku, adapter, validator);
			var view = new AssemblyVersionsPickerView(viewModel);
			RegisterView(view, string.Empty);
			return view;
		}

		public AboutView CreateAboutView()
		{
			var view = new AboutView();
			RegisterView(view, string.Empty);
			return view;
		}

		public frmProductPriceChangePrompt CreateProductPriceChangeView()
		{
			// Returns a new WinForms prompt with no registry entry.
			return new frmProductPriceChangePrompt();
		}

		public ReportViewerView CreateReportViewerView(string title, string htmlContent, string helpUrl, PageOrientation pageOrientation, int winFormOwnerHandle = 0)
		{

			var adapter = IoC.Container.Resolve<IReportViewerViewModelDataAdapter<ReportViewerViewModel>>();
			var pelviriaUser = IoC.Container.Resolve<IPelviriaUser>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// The report text, help address and page orientation pass straight to the view model
			// together with the current user.
			var viewModel = new ReportViewerViewModel(title, htmlContent, helpUrl, pageOrientation, adapter, pelviriaUser, notifier, validator);
			var userSettings = IoC.Container.Resolve<IUserSettings>();
			var view = new ReportViewerView(viewModel, userSettings);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			// Registered under the report title, so a second viewer opened with the same title
			// replaces the first in ViewRegistry.
			RegisterView(view, title);
			return view;

		}

		public CssEditorView CreateCssEditorView()
		{

			var adapter = IoC.Container.Resolve<ICssEditorViewModelDataAdapter<CssEditorViewModel>>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new CssEditorViewModel(adapter, notifier, validator);
			var view = new CssEditorView(viewModel);
			RegisterView(view, string.Empty);
			return view;

		}

		public frmViewStockAllocations CreateProductAllocationsView(int sku, System.Windows.Forms.Form owner = null)
		{

			// WinForms form of the single-instance pattern: one allocations form per SKU, reused
			// as long as it is not disposed.
			var existingViewInstance = GetExistingSingleInstanceForm(typeof(frmViewStockAllocations), sku.ToString());

			if (existingViewInstance != null)
			{
				// An existing form is returned as it is; the owner argument is applied only when a
				// new form is created.
				RestoreFormState(existingViewInstance);
				return (frmViewStockAllocations)existingViewInstance;
			}
			
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var form = new frmViewStockAllocations(sku, msgBus);

			if (owner != null)
			{
				form.Owner = owner;
			}

			// Forms go only into SingleInstanceForms, never into ViewRegistry, so
			// CloseAllWpfWindows leaves them open.
			RegisterSingleInstanceForm(form, sku.ToString());
			return form;

		}

		public ProductCommodityCodeEditorView CreateProductCommodityCodesEditorView(ProductCommodityCode commodityCode)
		{

			var adapter = IoC.Container.Resolve<IProductCommodityCodeEditorViewModelDataAdapter<ProductCommodityCodeEditorViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// The commodity code object is handed to the editor's view model together with this
			// factory.
			var viewModel = new ProductCommodityCodeEditorViewModel(commodityCode, adapter, this, msgBus, notifier, validator);
			var view = new ProductCommodityCodeEditorView(viewModel);
			RegisterView(view, string.Empty);
			return view;

		}

		public ProductCommodityCodesView CreateProductCommodityCodesView(int selectedCommodityCodeId)
		{

			var adapter = IoC.Container.Resolve<IProductCommodityCodesViewModelDataAdapter<ProductCommodityCodesViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// The selected id is passed to the view model; the window is registered with an empty
			// key.
			var viewModel = new ProductCommodityCodesViewModel(selectedCommodityCodeId, adapter, this, msgBus, notifier, validator);
			var view = new ProductCommodityCodesView(viewModel);
			RegisterView(view, string.Empty);
			return view;

		}

		public frmOrderStockPicker CreateProductPickerView(bool tradeMode)
		{
			// tradeMode is passed straight to the form, which is not registered.
			return new frmOrderStockPicker(tradeMode);
		}

		public ProductInfoImageViewerView CreateProductInfoImageViewerView(byte[] imageBytes)
		{

			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// The image bytes are handed to the view model unchanged.
			var viewModel = new ProductInfoImageViewerViewModel(imageBytes, validator);
			var view = new ProductInfoImageViewerView(viewModel);
			RegisterView(view, string.Empty);
			return view;

		}

		/// <summary>
		/// Composes a parent info editor with an HTML child and an image child; the same rawHtml
		/// and rawImages objects are passed to the parent and to the child that uses each.
		/// </summary>
		public ProductInfoEditorView CreateProductInfoEditorView(int productSku, List<RawImage> rawImages, HtmlWrapper rawHtml, int winFormOwnerHandle = 0)
		{

			var user = IoC.Container.Resolve<IPelviriaUser>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();

			var infoAdapter = IoC.Container.Resolve<IProductInfoEditorViewModelDataAdapter<ProductInfoEditorViewModel>>();
			var infoVm = new ProductInfoEditorViewModel(rawImages, rawHtml, infoAdapter, msgBus, notifier, validator);

			var htmlInfoAdapter = IoC.Container.Resolve<IHtmlEditorViewModelDataAdapter<HtmlEditorViewModel>>();
			var htmlInfoVm = new HtmlEditorViewModel(rawHtml, htmlInfoAdapter, msgBus, notifier, validator);

			var imgInfoAdapter = IoC.Container.Resolve<IImageEditorViewModelDataAdapter<ImageEditorViewModel>>();
			var imgInfoVm = new ImageEditorViewModel(productSku, rawImages, imgInfoAdapter, user, msgBus, notifier, validator);

			// Children are attached only after all three view models exist, HTML editor first and
			// then image editor.
			infoVm.RegisterChildViewModel(htmlInfoVm);
			infoVm.RegisterChildViewModel(imgInfoVm);

			var view = new ProductInfoEditorView(infoVm);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			// Keyed by SKU in ViewRegistry only; this editor is not single-instance, so a second
			// call for the same SKU opens another window.
			RegisterView(view, productSku.ToString());
			return view;

		}

		public StringPromptDialogueView CreateStringPromptDialogueView(string value, int maxLength, string title, string label, string imageSource48)
		{

			// Two validators are used: one specific to the prompt and the shared attribute
			// validator.
			var sdiValidator = IoC.Container.Resolve<IStringPromptDialogueValidator>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new StringPromptDialogueViewModel(value, maxLength, title, label, imageSource48, sdiValidator, notifier, validator);
			var view = new StringPromptDialogueView(viewModel);
			RegisterView(view, string.Empty);
			return view;
		}

		public ProductLocationsView CreateProductLocationsView(int selectedLocationId)
		{

			var adapter = IoC.Container.Resolve<IProductLocationsViewModelDataAdapter<ProductLocationsViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new ProductLocationsViewModel(selectedLocationId, adapter, this, msgBus, notifier, validator);
			var view = new ProductLocationsView(viewModel);
			// Keyed by the selected location id, so a second window for the same id replaces the
			// first in ViewRegistry.
			RegisterView(view, selectedLocationId.ToString());
			return view;
		}

		public frmManufacturers CreateManufacturersView()
		{
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			// The current user is resolved inline and passed to the form together with the message
			// bus.
			return new frmManufacturers(IoC.Container.Resolve<IPelviriaUser>(), msgBus);
		}

		public ProductView CreateProductEditorView(int sku, int initialCategoryId = 0, int initialSubcategoryId = 0, bool notifyWhenPriceChanged = false, int winFormOwnerHandle = 0)
		{

			// One product editor per SKU; a loaded window for this SKU is brought forward and
			// returned before any view model is built.
			var existingViewInstance = GetExistingSingleInstanceView(typeof(ProductView), sku.ToString());
			
			if (existingViewInstance != null)
			{
				RestoreViewState(existingViewInstance);
				return (ProductView)existingViewInstance;
			}

			var user = IoC.Container.Resolve<IPelviriaUser>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var productsAdapter = IoC.Container.Resolve<IProductsViewModelDataAdapter<ProductViewModel>>();
			var configDynamic = IoC.Container.Resolve<IConfigDynamic>();
			var assembliesStockControlSharedViewModel = IoC.Container.Resolve<IAssembliesStockControlSharedViewModel>();
			// Built first because every child view model below reads productVm.Product, so the
			// product must be available before they are created.
			var productVm = new ProductViewModel(sku, notifyWhenPriceChanged, productsAdapter, configDynamic, this, msgBus, notifier, validator);

			//sku is shared between assembly and core
			var detailsAdapter = IoC.Container.Resolve<IProductDetailsViewModelDataAdapter<ProductDetailsViewModel>>();
			var detailsVm = new ProductDetailsViewModel(productVm.Product, initialCategoryId, initialSubcategoryId, detailsAdapter, user, this, notifier, msgBus, validator);

			var pricingLogic = IoC.Container.Resolve<IProductEditorPricingLogic>();
			var assemblyPricingSynchroniser = IoC.Container.Resolve<IAssemblyPricingSynchroniser>();
			// This one pricing object is handed to both the assembly editor and the pricing tab,
			// and the stock-control shared object resolved above goes to both the assembly editor
			// and the stock levels tab.
			var assembliesPricingSharedViewModel = new AssembliesPricingSharedViewModel(pricingLogic, assemblyPricingSynchroniser, validator);

			//sku is shared between assembly and core
			var assemblyAdapter = IoC.Container.Resolve<IProductAssemblyEditorViewModelDataAdapter<ProductAssemblyEditorViewModel>>();
			var assemblyUser = IoC.Container.Resolve<IPelviriaUser>();
			var assemblyVersionDeletionGuard = IoC.Container.Resolve<IAssemblyVersionDeletionGuard>();
			var assemblyVm = new ProductAssemblyEditorViewModel(productVm.Product, assemblyAdapter, assembliesPricingSharedViewModel, assembliesStockControlSharedViewModel, assemblyVersionDeletionGuard, assemblyUser, this, notifier, configDynamic, msgBus, validator, winFormOwnerHandle);

			//sku is shared between pricing and core
			var pricingAdapter = IoC.Container.Resolve<IProductPricingViewModelDataAdapter<ProductPricingViewModel>>();
			var pricingVm = new ProductPricingViewModel(productVm.Product, initialCategoryId, initialSubcategoryId, pricingAdapter, assembliesPricingSharedViewModel, notifier, msgBus, validator);

			//sku is shared between stocklevels and core
			var stockLevelsAdapter = IoC.Container.Resolve<IProductStockLevelsViewModelDataAdapter<ProductStockLevelsViewModel>>();
			var stockLevelsVm = new ProductStockLevelsViewModel(productVm.Product, stockLevelsAdapter, assembliesStockControlSharedViewModel, this, notifier, msgBus, validator);

			//sku is shared between shipping and core
			var shippingAdapter = IoC.Container.Resolve<IProductShippingViewModelDataAdapter<ProductShippingViewModel>>();
			var shippingVm = new ProductShippingViewModel(productVm.Product, shippingAdapter, this, msgBus, validator);

			//sku is shared between condition and core
			var conditionAdapter = IoC.Container.Resolve<IProductConditionViewModelDataAdapter<ProductConditionViewModel>>();
			var conditionVm = new ProductConditionViewModel(productVm.Product, conditionAdapter, notifier, validator);

			var notesAdapter = IoC.Container.Resolve<IProductNotesViewModelDataAdapter<ProductNotesViewModel>>();
			var notesVm = new ProductNotesViewModel(productVm.Product, notesAdapter, validator);

			var productInfoAdapter = IoC.Container.Resolve<IProductInfoViewModelDataAdapter<ProductInfoViewModel>>();
			var productInfoPrinter = IoC.Container.Resolve<IHtmlInfoPrinter>();
			// The info tab takes the HTML printer and the user from the assembly section, and this
			// factory.
			var productInfoVm = new ProductInfoViewModel(productVm.Product, productInfoPrinter, assemblyUser, this, productInfoAdapter, validator);

			var reportAdapter = IoC.Container.Resolve<IReportViewModelDataAdapter<ProductSalesReportViewModel>>();
			// One delayed executor instance is passed to both report view models below.
			var productSalesReportingListExportActionFactory = IoC.Container.Resolve<IDelayedExecutor>();
			var productSalesReportingLauncher = IoC.Container.Resolve<IRadGridColumnDestinationLauncher>();
			// The sales report uses the Product host type and the purchases report below uses
			// ProductPurchases, both keyed on the product's SKU.
			var productSalesReportingVm = new ProductSalesReportViewModel(productVm.Product.SKU, Pelviria.Shared.View.Views.Product, assemblyUser, reportAdapter, this, validator, productSalesReportingListExportActionFactory);

			var purchaseReportAdapter = IoC.Container.Resolve<IReportViewModelDataAdapter<PurchasesReportViewModel>>();
			var viewPurchasesReportingVm = new PurchasesReportViewModel(productVm.Product.SKU, Pelviria.Shared.View.Views.ProductPurchases, assemblyUser, purchaseReportAdapter, this, validator, productSalesReportingListExportActionFactory);

			// The ten children are registered with the root view model in this order.
			productVm.RegisterChildViewModel(detailsVm);
			productVm.RegisterChildViewModel(pricingVm);
			productVm.RegisterChildViewModel(stockLevelsVm);
			productVm.RegisterChildViewModel(shippingVm);
			productVm.RegisterChildViewModel(assemblyVm);
			productVm.RegisterChildViewModel(conditionVm);
			productVm.RegisterChildViewModel(notesVm);
			productVm.RegisterChildViewModel(productInfoVm);
			productVm.RegisterChildViewModel(productSalesReportingVm);
			productVm.RegisterChildViewModel(viewPurchasesReportingVm);

			// Runs only after every child is registered, so the reset is applied once all ten are
			// attached.
			productVm.ResetHasChangesForAllChildren();

			var settings = IoC.Container.Resolve<IUserSettings>();
			// The window receives the root view model and the user settings.
			var view = new ProductView(productVm, settings);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			// Registered in both dictionaries under the SKU, e.g. SKU 42 gives "ProductView42" in
			// each.
			RegisterSingleInstanceView(view, sku.ToString());
			RegisterView(view, sku.ToString());
			return view;
		}

		public PosButtonsLineItemsView CreatePosButtonsLineItemsView(OrderDetailsProductsViewModel viewmodel)
		{
			// Wraps an order details view model supplied by the caller; nothing is resolved or
			// registered.
			var view = new PosButtonsLineItemsView(viewmodel);
			return view;
		}

		public POSButtonsView CreatePOSButtonsView()
		{
			var dataAdapter = IoC.Container.Resolve<IPosButtonsViewModelDataAdapter<PosButtonsViewModel>>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// The buttons view model gets only its adapter and validator; the view is not
			// registered.
			var viewModel = new PosButtonsViewModel(dataAdapter, validator);
			var view = new POSButtonsView(viewModel);
			return view;
		}

		public ProductSalesReportView CreateProductSalesReportView(int primaryKey, Pelviria.Shared.View.Views hostType)
		{

			var user = IoC.Container.Resolve<IPelviriaUser>();
			var dataAdapter = IoC.Container.Resolve<IReportViewModelDataAdapter<ProductSalesReportViewModel>>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var delayedExecutor = IoC.Container.Resolve<IDelayedExecutor>();
			var launcher = IoC.Container.Resolve<IRadGridColumnDestinationLauncher>();
			// Builds its own report view model from the key and host type; the overload below
			// accepts a prebuilt view model and resolves only the column handler and launcher.
			var viewModel = new ProductSalesReportViewModel(primaryKey, hostType, user, dataAdapter, this, validator, delayedExecutor);
			var viewModelListExportActionFactory = IoC.Container.Resolve<IRadGridColumnHandler>();

			return new ProductSalesReportView(viewModel, viewModelListExportActionFactory, launcher);

		}

		public ProductSalesReportView CreateProductSalesReportView(ProductSalesReportViewModel viewModel)
		{
			var viewModelListExportActionFactory = IoC.Container.Resolve<IRadGridColumnHandler>();
			var launcher = IoC.Container.Resolve<IRadGridColumnDestinationLauncher>();
			return new ProductSalesReportView(viewModel, viewModelListExportActionFactory, launcher);
		}

		public ProductSalesReportViewHost CreateProductSalesReportViewHost(ProductSalesReportViewModel viewModel, IViewFactory viewFactory)
		{
			// Passes the factory it is given to the host rather than this instance.
			return new ProductSalesReportViewHost(viewModel, viewFactory);
		}

		public PurchasesReportView CreatePurchasesReportView(int primaryKey, Pelviria.Shared.View.Views hostType)
		{

			var user = IoC.Container.Resolve<IPelviriaUser>();
			var dataAdapter = IoC.Container.Resolve<IReportViewModelDataAdapter<PurchasesReportViewModel>>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var delayedExecutor = IoC.Container.Resolve<IDelayedExecutor>();
			var launcher = IoC.Container.Resolve<IRadGridColumnDestinationLauncher>();
			// Same shape as the sales report builder, using the purchases adapter and view model.
			var viewModel = new PurchasesReportViewModel(primaryKey, hostType, user, dataAdapter, this, validator, delayedExecutor);
			var viewModelListExportActionFactory = IoC.Container.Resolve<IRadGridColumnHandler>();
			return new PurchasesReportView(viewModel, viewModelListExportActionFactory, launcher);

		}

		public PurchasesReportView CreatePurchasesReportView(PurchasesReportViewModel viewModel)
		{
			var viewModelListExportActionFactory = IoC.Container.Resolve<IRadGridColumnHandler>();
			var launcher = IoC.Container.Resolve<IRadGridColumnDestinationLauncher>();
			return new PurchasesReportView(viewModel, viewModelListExportActionFactory, launcher);
		}

		public PurchasesReportViewHost CreatePurchaseReportViewHost(PurchasesReportViewModel viewModel, IViewFactory viewFactory)
		{
			// Passes the factory it is given to the host rather than this instance.
			return new PurchasesReportViewHost(viewModel, viewFactory);
		}

		public object CreateCustomerDetailsView(int primaryKey)
		{
			return null;
		}

		public KnowledgebaseView CreateKnowledgebaseView()
		{
			var adapter = IoC.Container.Resolve<IKnowledgebaseViewModelDataAdapter<KnowledgebaseViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// Neither the view model nor the view is registered.
			var viewModel = new KnowledgebaseViewModel(adapter, this, msgBus, notifier, validator);
			return new KnowledgebaseView(viewModel);
		}

		public frmKBEdit CreateKnowledgebaseArticleEditView(int articleId = 0, int categoryId = 0)
		{
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			// Defaults of 0 for articleId and categoryId are passed to the form as they are.
			return new frmKBEdit(articleId, categoryId, msgBus);
		}

		public frmKBAddCategory CreateKnowledgebaseCategoryEditView(int categoryId)
		{
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			// The category id and message bus pass straight to the form.
			return new frmKBAddCategory(categoryId, msgBus);
		}

		public AccountDetailsView CreateAccountDetailsView(int accountId)
		{

			var adapter = IoC.Container.Resolve<IAccountDetailsViewModelDataAdapter<AccountDetailsViewModel>>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var customerIdGetter = IoC.Container.Resolve<ICustomerIdGetter>();
			var supplierIdGetter = IoC.Container.Resolve<ISupplierIdGetter>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// The customer and supplier id getters are resolved and given to the account view
			// model.
			var viewModel = new AccountDetailsViewModel(accountId, adapter, notifier, customerIdGetter, supplierIdGetter, validator);
			var view = new AccountDetailsView(viewModel);
			// Keyed by account id in ViewRegistry.
			RegisterView(view, accountId.ToString());
			return view;

		}

		public SupplierPickerView CreateSupplierPickerView() {

			var adapter = IoC.Container.Resolve<ISupplierPickerViewModelDataAdapter<SupplierPickerViewModel>>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// Only the newest supplier picker is held in ViewRegistry because the key is empty.
			var viewModel = new SupplierPickerViewModel(adapter, notifier, validator);
			var view = new SupplierPickerView(viewModel);
			RegisterView(view, string.Empty);
			return view;

		}

		public ReconciliationNewEditView CreateReconciliationNewEditView(int reconciliationId = 0, int? accountId = null, int winFormOwnerHandle = 0)
		{

			var dataAdapter = IoC.Container.Resolve<IReconciliationNewEditViewModelDataAdapter<ReconciliationNewEditViewModel>>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			// Both ids default to "new": reconciliationId to 0 and accountId to null.
			var viewModel = new ReconciliationNewEditViewModel(reconciliationId, accountId, dataAdapter, notifier, msgBus, this, validator);
			var view = new ReconciliationNewEditView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			// accountId is nullable; with no value its ToString is empty, so the key becomes just
			// "ReconciliationNewEditView". reconciliationId is not part of the key.
			RegisterView(view, accountId.ToString());
			return view;

		}

		public AccountCustomerSupplierNotSetWarningView CreateAccountCustomerSupplierNotSetWarningView()
		{
			return new AccountCustomerSupplierNotSetWarningView();
		}

		public ReconciliationsView CreateReconciliationsView(int winFormOwnerHandle = 0)
		{

			// The constant key "1" allows one reconciliations window for the application: every
			// call while it is loaded returns the same window.
			var existingViewInstance = GetExistingSingleInstanceView(typeof(ReconciliationsView), "1");

			if (existingViewInstance != null)
			{
				RestoreViewState(existingViewInstance);
				return (ReconciliationsView)existingViewInstance;
			}

			var adapter = IoC.Container.Resolve<IReconciliationsViewModelDataAdapter<ReconciliationsViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();

			// The owner handle is also given to the view model as an IntPtr, including when it is
			// 0.
			var viewModel = new ReconciliationsViewModel(adapter, this, msgBus, notifier, validator, (IntPtr)winFormOwnerHandle);
			var view = new ReconciliationsView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			RegisterSingleInstanceView(view, "1");
			RegisterView(view, "1");

			return view;

		}

		public VatAdjustmentEditorView CreateVatAdjustmentEditorView(IVatAdjustment vatAdjustment)
		{

			var adapter = IoC.Container.Resolve<IVatAdjustmentEditorViewModelDataAdapter<VatAdjustmentEditorViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new VatAdjustmentEditorViewModel(vatAdjustment, adapter, this, msgBus, notifier, validator);
			var view  = new VatAdjustmentEditorView(viewModel);
			RegisterView(view, string.Empty);
			return view;

		}

		public VatAdjustmentsView CreateVatAdjustmentsView(int winFormOwnerHandle = 0)
		{

			// Constant key "1": one VAT adjustments window for the application, returned again
			// while it is loaded.
			var existingViewInstance = GetExistingSingleInstanceView(typeof(VatAdjustmentsView), "1");

			if (existingViewInstance != null)
			{
				RestoreViewState(existingViewInstance);
				return (VatAdjustmentsView)existingViewInstance;
			}

			var adapter = IoC.Container.Resolve<IVatAdjustmentsViewModelDataAdapter<VatAdjustmentsViewModel>>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new VatAdjustmentsViewModel(adapter, this, msgBus, notifier, (IntPtr)winFormOwnerHandle, validator);
			var view = new VatAdjustmentsView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			RegisterSingleInstanceView(view, "1");
			RegisterView(view, "1");

			return view;

		}

		/// <summary>
		/// Same single-instance pattern with constant key "1", adding the new-VAT-return logic to
		/// the view model.
		/// </summary>
		public VatReturnsView CreateVatReturnsView(int winFormOwnerHandle = 0)
		{

			var existingViewInstance = GetExistingSingleInstanceView(typeof(VatReturnsView), "1");

			if (existingViewInstance != null)
			{
				RestoreViewState(existingViewInstance);
				return (VatReturnsView)existingViewInstance;
			}

			var adapter = IoC.Container.Resolve<IVatReturnsViewModelDataAdapter<VatReturnsViewModel>>();
			var logic = IoC.Container.Resolve<IAddNewVatReturnLogic>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new VatReturnsViewModel(adapter, logic, this, msgBus, notifier, (IntPtr)winFormOwnerHandle, validator);
			var view = new VatReturnsView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			RegisterSingleInstanceView(view, "1");
			RegisterView(view, "1");

			return view;

		}

		public ReconciliationView CreateReconciliationView(int reconciliationId, int winFormOwnerHandle = 0)
		{

			// One reconciliation window per reconciliation id, e.g. id 5 is stored as
			// "ReconciliationView5".
			var existingViewInstance = GetExistingSingleInstanceView(typeof(ReconciliationView), reconciliationId.ToString());

			if (existingViewInstance != null)
			{
				RestoreViewState(existingViewInstance);
				return (ReconciliationView)existingViewInstance;
			}

			var iAdapter = IoC.Container.Resolve<IReconciliationViewModelDataAdapter<ReconciliationViewModel>>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();

			var viewModel = new ViewModels.Finance.Reconciliation.ReconciliationViewModel(reconciliationId, iAdapter, notifier, msgBus, this, validator);
			var view = new ReconciliationView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);

			RegisterSingleInstanceView(view, reconciliationId.ToString());
			RegisterView(view, reconciliationId.ToString());

			return view;

		}

		/// <summary>
		/// Not single-instance; keyed by paymentPlanId in ViewRegistry, with the order or purchase
		/// number, the three totals and the VAT flag passed to the view model unchanged.
		/// </summary>
		public PaymentPlanView CreatePaymentPlanView(int paymentPlanId, int orderOrPurchaseNumber, decimal netTotal, decimal vatTotal, decimal grossTotal, bool isVatRegistered, int winFormOwnerHandle = 0)
		{

			var notifier = IoC.Container.Resolve<IUserNotification>();
			var dataAdapter = IoC.Container.Resolve<IPaymentPlanViewModelDataAdapter<PaymentPlanViewModel>>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new PaymentPlanViewModel(paymentPlanId, orderOrPurchaseNumber, netTotal, vatTotal, grossTotal, isVatRegistered, dataAdapter, notifier, validator);
			var view = new PaymentPlanView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			RegisterView(view, paymentPlanId.ToString());
			return view;

		}

		public WaitForHmrcView CreateWaitForHmrcView(int winFormOwnerHandle = 0)
		{

			var hmrcAuthorisationWebsiteLauncher = IoC.Container.Resolve<IHmrcAuthorisationWebsiteLauncher>();
			var authorisationProcessor = IoC.Container.Resolve<IHmrcAuthorisationProcessor>();
			// A new CancellationTokenSource is made on every call, not taken from the container,
			// so each wait window's view model has its own token source.
			var tokenSource = new System.Threading.CancellationTokenSource();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var configDynamic = IoC.Container.Resolve<IConfigDynamic>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new WaitForHmrcViewModel(hmrcAuthorisationWebsiteLauncher, authorisationProcessor, configDynamic, tokenSource, notifier, validator);
			var view = new WaitForHmrcView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			RegisterView(view, string.Empty);
			return view;

		}

		public HmrcVatObligationsView CreateHmrcVatObligationsView(int winFormOwnerHandle = 0)
		{

			var adapter = IoC.Container.Resolve<IHmrcVatObligationsViewModelDataAdapter<HmrcVatObligationsViewModel>>();
			// As in the HMRC wait window, a fresh token source is created for each obligations
			// view model.
			var tokenSource = new System.Threading.CancellationTokenSource();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var configDynamic = IoC.Container.Resolve<IConfigDynamic>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new HmrcVatObligationsViewModel(configDynamic, adapter, tokenSource, notifier, msgBus, validator);
			var view = new HmrcVatObligationsView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			RegisterView(view, string.Empty);
			return view;

		}

		public VatReturnNewEditView CreateVatReturnNewEditView(int vatReturnId, int winFormOwnerHandle = 0)
		{

			var adapter = IoC.Container.Resolve<IVatReturnNewEditViewModelDataAdapter<VatReturnNewEditViewModel>>();
			// The exporter is resolved for VatReturnItem rows and handed to the editor's view
			// model with the tax data access.
			var exporter = IoC.Container.Resolve<ICsvFileExporter<VatReturnItem>>();
			var taxDynamic = IoC.Container.Resolve<ITaxDynamic>();
			var notifier = IoC.Container.Resolve<IUserNotification>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new VatReturnNewEditViewModel(vatReturnId, taxDynamic, adapter, exporter, notifier, msgBus, this, validator);
			var view = new VatReturnNewEditView(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			// Keyed by VAT return id, so a second editor for the same id replaces the first in
			// ViewRegistry.
			RegisterView(view, vatReturnId.ToString());
			return view;

		}

		public SubmitVatReturnConfirmationView CreateSubmitVatReturnConfirmationView()
		{
			// This and the two confirmation views below are returned bare, with no view model,
			// owner or registration.
			return new SubmitVatReturnConfirmationView();
		}

		public CompleteVatReturnConfirmationView CreateCompleteVatReturnConfirmationView()
		{
			return new CompleteVatReturnConfirmationView();
		}
		public HmrcVatReturnConfirmationView CreateHmrcVatReturnConfirmationView()
		{
			return new HmrcVatReturnConfirmationView();
		}

		public GenericProgressWindow CreateGenericProgressWindow(string windowTitle, string progressLabelText, int winFormOwnerHandle = 0)
		{

			var notifier = IoC.Container.Resolve<IUserNotification>();
			var msgBus = IoC.Container.Resolve<IMessageBus>();
			var validator = IoC.Container.Resolve<IAttributeValidator>();
			var viewModel = new GenericProgressWindowViewModel(windowTitle, progressLabelText, msgBus, notifier, validator, (IntPtr)winFormOwnerHandle);
			var view = new GenericProgressWindow(viewModel);

			if (winFormOwnerHandle != 0)
			{
				var wih = new WindowInteropHelper(view);
				wih.Owner = (IntPtr)winFormOwnerHandle;
			}

			ElementHost.EnableModelessKeyboardInterop(view);
			// Keyed by the window title, so two progress windows with the same title share one
			// ViewRegistry entry and only the newer is closed by CloseAllWpfWindows.
			RegisterView(view, windowTitle);
			return view;

		}

		/// <summary>
		/// Brings an existing window forward: Activate first, then restore it only if minimised; a
		/// maximised or normal window keeps its state.
		/// </summary>
		private void RestoreViewState(Window view)
		{

			view.Activate();

			if (view.WindowState == WindowState.Minimized)
			{
				view.WindowState = WindowState.Normal;
			}

		}

		/// <summary>
		/// Uses Add, so registering while a live entry with the same composite key exists throws
		/// ArgumentException; each caller runs GetExistingSingleInstanceView first, which clears
		/// any stale entry.
		/// </summary>
		private void RegisterSingleInstanceView(Window view, string key)
		{
			var compositeKey = view.GetType().Name + key;
			SingleInstanceViews.Add(compositeKey, view);
		}

		/// <summary>
		/// Public so code outside the factory can drop an entry; the key must be the one used at
		/// registration, otherwise Remove finds nothing and the entry stays until a lookup sees the
		/// window unloaded.
		/// </summary>
		public void DeregisterSingleInstanceView(Window view, string key)
		{
			var compositeKey = view.GetType().Name + key;
			SingleInstanceViews.Remove(compositeKey);
		}

		/// <summary>
		/// Returns the window only while IsLoaded is true; an entry whose window is no longer
		/// loaded is removed so the caller can register a new window under the same key.
		/// </summary>
		private Window GetExistingSingleInstanceView(Type viewType, string primaryKey)
		{

			var compositeKey = viewType.Name + primaryKey;

			if (!SingleInstanceViews.TryGetValue(compositeKey, out var window))
			{
				return null;
			}

			if (window.IsLoaded)
			{
				return window;
			}

			SingleInstanceViews.Remove(compositeKey);
			return null;

		}

		/// <summary>
		/// WinForms counterpart of RestoreViewState: activate, then un-minimise if needed.
		/// </summary>
		private void RestoreFormState(System.Windows.Forms.Form form)
		{

			form.Activate();

			if (form.WindowState == System.Windows.Forms.FormWindowState.Minimized)
			{
				form.WindowState = System.Windows.Forms.FormWindowState.Normal;
			}

		}

		/// <summary>
		/// Uses Add, so the lookup in GetExistingSingleInstanceForm must clear a disposed form's
		/// entry before a new form is stored under that key.
		/// </summary>
		private void RegisterSingleInstanceForm(System.Windows.Forms.Form form, string key)
		{
			var compositeKey = form.GetType().Name + key;
			SingleInstanceForms.Add(compositeKey, form);
		}

		/// <summary>
		/// A disposed form counts as absent: its entry is removed and null returned, so a new form
		/// is built.
		/// </summary>
		private System.Windows.Forms.Form GetExistingSingleInstanceForm(Type viewType, string primaryKey)
		{

			var compositeKey = viewType.Name + primaryKey;

			if (!SingleInstanceForms.TryGetValue(compositeKey, out var form))
			{
				return null;
			}

			if (!form.IsDisposed)
			{
				return form;
			}

			SingleInstanceForms.Remove(compositeKey);
			return null;

		}

		/// <summary>
		/// Replaces rather than throws: an entry already present under the same composite key is
		/// removed before Add, so the newest window always wins.
		/// </summary>
		private void RegisterView(Window view, string key)
		{

			var compositeKey = view.GetType().Name + key;

			if (ViewRegistry.ContainsKey(compositeKey))
			{
				ViewRegistry.Remove(compositeKey);
			}

			ViewRegistry.Add(compositeKey, view);

		}

		/// <summary>
		/// Closes every window held in ViewRegistry, skipping null entries, then empties it.
		/// SingleInstanceViews is not touched here; its entries are dropped later when lookups find
		/// the windows unloaded.
		/// </summary>
		public void CloseAllWpfWindows()
		{

			foreach (var keyValuePair in ViewRegistry)
			{
				keyValuePair.Value?.Close();
			}

			ViewRegistry.Clear();

		}

	}

}
