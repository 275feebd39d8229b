/*
 * Drives the product lines of one order. A data adapter loads the lines and lookups and performs
 * adds, deletes and saves. The view model reacts to line events for quantity, price, state
 * quantity and stock level. It recalculates child quantities, calls the stock controller and
 * raises its own events for listeners. Adding a product checks the order's status, then resolves
 * the SKU and an assembly version, possibly through picker dialogs, before the adapter creates the
 * line. Saving and disposing use the order's status to decide whether stock level changes are
 * rolled back and allocations deleted. The view model subscribes to stock level messages when
 * constructed and unsubscribes in Dispose.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using IXTETOR;
using static IXTETOR.DAL.TaxDynamic;
using IXTETOR.db;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.ViewModels.Orders.Order;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.AutoPurchaser;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ;
using Pelviria.Pro.WPF.Views.Products.ProductPickerLite;
using Pelviria.Pro.WPF.ViewModels.Generic;
using Pelviria.Pro.WPF.Views.ViewFactory;
using static Pelviria.Shared.Orders;
using Pelviria.WPF.Framework;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
{
    public class OrderDetailsProductsViewModel : Pelviria.WPF.Framework.ViewModels.ViewModelBase, IMessageBusSubscriber
    {
        #region Member Vars

        public readonly IOrder Order;
        private readonly IAutoPurchaser _autoPurchaser;
        private readonly IStockControlDiffer _stockControlDiffer;
        /// <summary>
        /// This hierarchy is used to walk a root line and its descendants when quantities are
        /// cascaded.
        /// </summary>
        private readonly IObservableCollectionHierarchy<IOrderDetail> _observableCollectionHierarchy;
        private readonly IOrderDetailsProductsViewModelDataAdapter<OrderDetailsProductsViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private bool _isReadOnly;
        private bool _isTradeSale;
        private int _taxCalculationMode;
        private ObservableCollection<IOrderDetail> _orderDetails;
        private IOrderDetail _selectedOrderDetail;

        #endregion

        #region Constructors

        public OrderDetailsProductsViewModel(
                IOrder order,
                StockControlModes stockControlMode,
                IAutoPurchaser autoPurchaser,
                IStockController stockController,
                IStockControlDiffer stockControlDiffer,
                IObservableCollectionHierarchy<IOrderDetail> observableCollectionHierarchy,
                IOrderDetailsProductsViewModelDataAdapter<OrderDetailsProductsViewModel> viewModelDataAdapter,
                IViewFactory viewFactory,
                IMessageBus messageBus,
                IUserNotification userNotification,
                IAttributeValidator attributeValidator,
                int winFormOwnerHandle)
            : base(attributeValidator)
        {
            StockControlMode = stockControlMode;
            WinFormOwnerHandle = winFormOwnerHandle;
            Order = order;
            _autoPurchaser = autoPurchaser;
            _stockControlDiffer = stockControlDiffer;
            StockController = stockController;
            _observableCollectionHierarchy = observableCollectionHierarchy;
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;
            // The adapter receives the stock controller before any load call. LoadLookupData runs
            // before LoadDataFromModel, so lookups such as VatRates are loaded first.
            _viewModelDataAdapter.SetStockController(stockController);
            _viewModelDataAdapter.LoadLookupData(this);
            LoadDataFromModel();
            OnLineItemPriceChanged?.Invoke(this, null);
            // Dispose removes this subscription using the same message name.
            _messageBus.Subscribe("ProductStockLevelChangedMessage", this);
        }

        /// <summary>
        /// This constructor leaves Order, the adapter, the stock controller and the other
        /// dependencies null. Members that use them need the full constructor.
        /// </summary>
        public OrderDetailsProductsViewModel()
        {
        }

        #endregion

        #region Properties

        public List<TaxRateWithFormattedDescription> VatRates
        {
            get;
            set;
        }

        public ObservableCollection<IOrderDetail> OrderDetails
        {
            get => _orderDetails;
            set
            {
                // Equals on the collection reference skips the notification when the same instance
                // is assigned again.
                if (Equals(value, _orderDetails)) return;
                _orderDetails = value;
                OnPropertyChanged(nameof(OrderDetails));
            }
        }

        public StockControlModes StockControlMode
        {
            get;
        }

        public IStockController StockController
        {
            get;
        }

        public bool AutoStockControlMadeChangesOnLoad
        {
            get;
            set;
        }

        public int WinFormOwnerHandle
        {
            get;
        }

        public bool IsReadOnly
        {
            get => _isReadOnly;
            set
            {
                if (value == _isReadOnly) return;
                _isReadOnly = value;
                // The new flag is pushed to every line. This setter needs OrderDetails to be
                // non-null.
                OrderDetails.ToList().ForEach(x => x.IsReadOnly = value);
                OnPropertyChanged(nameof(IsReadOnly));
            }
        }

        public bool IsTradeSale
        {
            get => _isTradeSale;
            set
            {
                if (value == _isTradeSale) return;
                // The field is assigned before the prices are recalculated, because the adapter is
                // passed this view model and can read IsTradeSale from it.
                _isTradeSale = value;
                UpdateTradeRetailPrice();
                OnPropertyChanged(nameof(IsTradeSale));
            }
        }

        private void UpdateTradeRetailPrice()
        {
            foreach (var orderDetail in OrderDetails)
            {
                // PriceEach is recalculated first, and LineTotal is then computed from the new
                // PriceEach. Swapping the two lines would price the total with the old unit price.
                orderDetail.PriceEach = _viewModelDataAdapter.GetSellPrice(orderDetail.CostPrice, orderDetail.TradeMargin, orderDetail.RetailMargin, this);
                orderDetail.LineTotal = _viewModelDataAdapter.GetLineTotal(orderDetail.Qty, orderDetail.PriceEach, this);
            }
        }

        public int TaxCalculationMode
        {
            get => _taxCalculationMode;
            set
            {
                if (value == _taxCalculationMode) return;
                _taxCalculationMode = value;
                // Unlike IsReadOnly, this setter tolerates OrderDetails being null. Each line
                // recomputes its own total after the new mode is stored.
                OrderDetails?.ToList().ForEach(x => x.UpdateLineTotal());
                OnPropertyChanged(nameof(TaxCalculationMode));
            }
        }

        public IOrderDetail SelectedOrderDetail
        {
            get => _selectedOrderDetail;
            set
            {
                if (Equals(value, _selectedOrderDetail)) return;
                _selectedOrderDetail = value;
                OnPropertyChanged(nameof(SelectedOrderDetail));
            }
        }
        
        #endregion

        #region Events

        public event EventHandler OnLineItemPriceChanged;
        public event EventHandler OnLineItemAdded;
        public event EventHandler OnLineItemQtyChanged;
        public event EventHandler OnLineItemDeleted;
        public event EventHandler OnLostFocus;

        #endregion

        #region Event Handlers

        public void StoreInitialStockControlSnapshot()
        {
            // The snapshot taken here is the baseline that GetStockControlChanges later compares
            // the lines against.
            _stockControlDiffer.StoreInitialSnapshot(OrderDetails);
        }

        public void OrderDetail_OnLineItemPriceChanged(object sender, EventArgs e)
        {
            OnLineItemPriceChanged?.Invoke(this, null);
        }

        public void OnOrderDetailHasChanges(object sender, EventArgs e)
        {
            HasChanges = true;
        }

        public void OnOrderDetailStateQtyChanged(object sender, EventArgs e)
        {
            // Because of the as-cast, a sender that is not an IOrderDetail reaches SetStatus as
            // null.
            StockController.SetStatus(sender as IOrderDetail);
        }

        /// <summary>
        /// When the qty of a line is changed, this is called as a result of the line's qty changing.
        /// It recalculates the hierarchical qtys and calls the stock control for Assembly data
        /// </summary>
        /// <param name="sender">An IOrderDetail instance that had its qty changed</param>
        /// <param name="e"></param>
        public void OrderDetailQtyChanged(object sender, EventArgs e)
        {
            var od = (IOrderDetail) sender;
            // Only a change to a root line cascades to its descendants and runs stock control for
            // that root. A child line's own change only raises OnLineItemQtyChanged.
            if (od.IsRootItem)
            {
                UpdateSubAssemblyQuantities(od);
                StockController.DoStockControl(od, OrderDetails); // Assembly data is updated by this stock control 
            }

            OnLineItemQtyChanged?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// This is called as a result of the line's qty increasing, but prior to it actually changing.
        /// This should be used to prepare any info before it changes.
        /// </summary>
        /// <remarks>
        /// You are not guaranteed that qty-decrease events will all pre-date qty-increase events, so
        /// you need to be aware of this.
        /// </remarks>
        /// <param name="sender">An IOrderDetail instance that had its qty changed</param>
        /// <param name="e"></param>
        public void OrderDetailQtyIncreased(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// This is called as a result of the line's qty reducing, but prior to it actually changing.
        /// This should be used to prepare any info before it changes.
        /// </summary>
        /// <remarks>
        /// You are not guaranteed that qty-increase events will all pre-date qty-decrease events, so
        /// you need to be aware of this.
        /// </remarks>
        /// <param name="sender">An IOrderDetail instance that had its qty changed</param>
        /// <param name="e"></param>
        public void OrderDetailQtyReduced(object sender, EventArgs e)
        {
        }

        private void AdjustNonAllocatableProductStateQtys(IOrderDetail orderDetail)
        {
            // Any gap between the line's Qty and the total of its state buckets is put into
            // Picking. For example, Qty 5 with buckets totalling 3 adds 2 to Picking, and Qty 2
            // with 3 assigned takes 1 away.
            var assignedTotal = orderDetail.StateQtyCollection.GetStateQtyTotal();
            int mismatch = orderDetail.Qty - assignedTotal;
            orderDetail.StateQtyCollection.QtyPicking.Qty += mismatch;
        }

        public void UpdateSubAssemblyQuantities(IOrderDetail orderDetail)
        {
            _observableCollectionHierarchy.ProcessAllNodesRootDown(orderDetail, OrderDetails, (od, ods) =>
            {
                // Root lines keep their own Qty, and only descendants are rescaled.
                if (od.IsRootItem)
                    return;

                // The parent is found by Id anywhere in OrderDetails. Each child's Qty is BaseQty
                // times the parent's current Qty, so parents must be updated before their
                // children. For example, BaseQty 2 under a parent of Qty 3 gives 6, and a missing
                // parent gives 0.
                var parentOrderDetail = OrderDetails.FirstOrDefault(x => x.Id == od.ParentOrderDetailsId);
                od.Qty = od.BaseQty * (parentOrderDetail?.Qty ?? 0);
            });
        }

        #endregion

        #region Business Methods

        public IOrderDetail AddProduct(string anySku, bool isPelviriaSku = true)
        {
            try
            {
                // The completed check comes before the inactive check, so a completed order always
                // gets the completed message.
                if (Order.StatusContext.IsComplete())
                {
                    UserNotification.PresentInformationMessageToUser(
                        "Cannot Add Products",
                        "You cannot add products to a completed order." + System.Environment.NewLine +
                        System.Environment.NewLine +
                        "If you need to add products to this order, change the order to an active status such as 'In Progress' and then add the products.");
                    return null;
                }

                if (Order.StatusContext.IsInactive())
                {
                    UserNotification.PresentInformationMessageToUser(
                        "Cannot Add Products",
                        "You cannot add products to an order that is cancelled or on hold." + System.Environment.NewLine +
                        System.Environment.NewLine +
                        "If you need to add products to this order, change the order to an active status such as 'In Progress' and then add the products.");
                    return null;
                }

                // A non-Pelviria code is looked up and may ask the user to choose; 0 means nothing
                // was found or the choice was cancelled.
                var sku = !isPelviriaSku ? GetPelviriaSkuFromAnySku(anySku) : Helpers.ToInteger(anySku);

                if (sku == 0)
                    return null;

                // This can throw OperationCanceledException when the assembly picker is cancelled.
                // The first catch below turns that into a null return.
                int? assemblyId = GetProductDefaultAssemblyId(sku);

                var orderDetail = _viewModelDataAdapter.AddProduct(sku, assemblyId, this);

                // The price event is raised before the added event. Neither event is raised when
                // any earlier step returns or throws.
                OnLineItemPriceChanged?.Invoke(this, EventArgs.Empty);
                OnLineItemAdded?.Invoke(this, EventArgs.Empty);

                return orderDetail;
            }
            catch (OperationCanceledException)
            {
                // Swallow exception during test mode for scanner (unavoidable reasons)
                return null;
            }
            catch (Exception ex)
            {
                // Only ambiguous-match errors wrapped by the library are written to the console.
                // Every exception path returns null, so callers see null for a refusal, a cancel
                // or a failure alike.
                if (Exceptions.IsIXTETORException(ex) &&
                    Exceptions.ExceptionType(ex) == typeof(AmbiguousMatchException))
                {
                    Console.WriteLine(Exceptions.ExceptionMessage(ex));
                }
                return null;
            }
        }

        private int GetPelviriaSkuFromAnySku(string anySku)
        {
            // The returned count decides the path: none gives an error message and 0, one gives
            // that product's SKU, and several open a picker.
            var productsWithMatchingSku = _viewModelDataAdapter.GetProductsByAnySku(anySku);

            // No products found
            if (productsWithMatchingSku.Count == 0)
            {
                UserNotification.PresentErrorMessageToUser("Product Not Found",
                    $"A product with a SKU of '{anySku}' could not be found.");
                return 0;
            }

            // One product found
            if (productsWithMatchingSku.Count == 1)
                return productsWithMatchingSku[0].SKU;

            // Multiple products found
            var ppl = _viewFactory.CreateProductPickerLiteView(
                "Multiple products were found that match the specified SKU." +
                System.Environment.NewLine + System.Environment.NewLine +
                "Please select a product from the list below:", productsWithMatchingSku);

            var ok = ppl.ShowDialog();
            // ShowDialog returns bool?. Only true reads the picked product, while false or null
            // gives 0, which AddProduct treats as nothing to add.
            if (ok.GetValueOrDefault())
                return ppl.ViewModel.SelectedProduct.SKU;

            return 0;

        }

        private int? GetProductDefaultAssemblyId(int sku)
        {
            // The picker opens only when the product has more than one active assembly version.
            // Otherwise the adapter supplies the default.
            var hasMultipleActiveAssemblyVersions = _viewModelDataAdapter.ProductHasMultipleActiveAssemblyVersions(sku);

            if (hasMultipleActiveAssemblyVersions)
            {
                // This interferes with programmatic entry of SKU while test mode (from scanner)
                var assemblyPicker = _viewFactory.CreateAssemblyVersionsPickerView(sku);
                var res = assemblyPicker.ShowDialog();
                var cancelFlag = !res == true;

                // A false dialog result throws, which aborts AddProduct before any line is
                // created.
                if (cancelFlag)
                    throw new OperationCanceledException();

                return assemblyPicker.ViewModel.SelectedAssembly.Id;
            }

            // This can be null, and the null is passed on to the adapter's AddProduct as the
            // assembly id.
            return _viewModelDataAdapter.GetProductDefaultAssemblyId(sku);
        }

        private bool IsAssembly(int? assemblyId)
        {
            return assemblyId.HasValue;
        }

        public void DeleteOrderDetail(IOrderDetail orderDetail)
        {
            // The adapter removes the line first, and listeners are told only after that.
            _viewModelDataAdapter.DeleteOrderDetail(orderDetail, this);
            OnLineItemDeleted?.Invoke(this, EventArgs.Empty);
        }

        public void DeleteSelectedOrderDetail()
        {
            if (SelectedOrderDetail != null)
                DeleteOrderDetail(SelectedOrderDetail);
        }

        public void SelectPreviousOrderDetail()
        {
            if (SelectedOrderDetail == null)
            {
                // With no selection, both directions select the first line. First throws when
                // OrderDetails is empty.
                SelectedOrderDetail = OrderDetails.First();
                return;
            }

            if (SelectedOrderDetail == OrderDetails.First())
                return;

            var currentIndex = OrderDetails.IndexOf(SelectedOrderDetail);
            // The selection moves one index back, so index 3 becomes 2. The earlier First check
            // keeps the index from going below 0.
            SelectedOrderDetail = OrderDetails[--currentIndex];
        }

        public void SelectNextOrderDetail()
        {
            if (SelectedOrderDetail == null)
            {
                SelectedOrderDetail = OrderDetails.First();
                return;
            }

            if (SelectedOrderDetail == OrderDetails.Last())
                return;

            var currentIndex = OrderDetails.IndexOf(SelectedOrderDetail);
            // The earlier Last check keeps the index inside the list.
            SelectedOrderDetail = OrderDetails[++currentIndex];
        }

        public void IncreaseSelectedItemQty(int amount)
        {
            if (SelectedOrderDetail == null)
                return;

            // A line whose Qty is already 0 is not changed. For example, Qty 1 with amount -1
            // gives 0, and the line is then taken out of OrderDetails directly, without the
            // adapter's delete or the OnLineItemDeleted event.
            if (SelectedOrderDetail.Qty != 0)
                SelectedOrderDetail.Qty += amount;

            if (SelectedOrderDetail.Qty == 0)
                OrderDetails.Remove(SelectedOrderDetail);
        }

        /// <summary>
        /// Called when the order of the rows changes.
        /// We need to save the data to keep the splitter settings.
        /// </summary>
        public void RowOrderChanged()
        {
            _viewModelDataAdapter.RowOrderChanged(this);
        }

        public void OrderDetailPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "StockLevel")
            {
                // The sender is cast to the concrete OrderDetail class, so any other IOrderDetail
                // raising this event would throw InvalidCastException.
                var od1 = (OrderDetail)sender;
                foreach (var od2 in OrderDetails)
                    if (!od2.Equals(od1) && od2.Sku == od1.Sku)
                        od2.StockLevel = od1.StockLevel;
            }
        }

        public void AddAllLineItemsToPurchases()
        {
            _autoPurchaser.AutoPurchase(this);
        }

        public void DoAutoStockControl()
        {
            // Stock control runs over every line here, unlike OrderDetailQtyChanged, which runs it
            // for a single root line.
            StockController.DoStockControl(OrderDetails);
        }

        public List<IStockControlChange> GetStockControlChanges()
        {
            // The changes are measured against the snapshot taken in
            // StoreInitialStockControlSnapshot.
            return _stockControlDiffer.GetChanges(OrderDetails);
        }

        public void UpdateAutoPurchasing(bool enableAutoPurchasing)
        {
            foreach (var orderDetail in OrderDetails)
                orderDetail.IsAutoPurchaseEnabled = enableAutoPurchasing;
        }

        /// <summary>
        /// Transitions the currently selected OrderDetail's Qty to Returned -OR- If the Qty is larger than 1, it signals the presenter
        /// to display an input dialog so that the user can enter the amount of Qty they want to return.
        /// Note: If the OrderDetail is not Delivered yet, returning items makes no sense. So, the transition is ignored automatically
        /// by the CanTransitionTo() method in the state machine.
        /// </summary>
        /// <param name="qty"></param>
        public void ReturnSelectedOrderDetail(int qty)
        {
            // This needs a selected line. The target is the status with Id 7 from that line's own
            // context.
            var oldStatus = SelectedOrderDetail.SelectedStatus;
            var newStatus = SelectedOrderDetail.StatusContext.GetStatusById(7);
            oldStatus.TransitionTo(newStatus, qty);
        }

        public void OnStateQtyTransitionCommand(object sender, EventArgs e)
        {
            // The sender and args are as-cast, so either reaches the stock controller as null if
            // it has a different type.
            StockController.HandleStateQtyTransition(sender as IOrderDetail, e as StateQtyTransitionCommandArgs, OrderDetails);
        }

        public void LostFocus()
        {
            OnLostFocus?.Invoke(this, EventArgs.Empty);
        }

        public void EditProduct(IOrderDetail orderDetail)
        {
            var pev = _viewFactory.CreateProductEditorView(orderDetail.Sku, 0, 0, false, 0);
            // Show, unlike ShowDialog, opens the editor without waiting for it to close.
            pev.Show();
        }

        public void RefreshStockLevels()
        {
            _viewModelDataAdapter.RefreshStockLevels(this);
        }
        #endregion

        #region Method Overrides

        public override void LoadDataFromModel()
        {
            ((IViewModelDataAdapter<OrderDetailsProductsViewModel>)_viewModelDataAdapter).LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
            // When the order is not active, pending stock level changes are rolled back and
            // allocations removed before the save.
            if (!Order.StatusContext.IsActive())
            {
                StockController.RollBackStockLevelChanges(OrderDetails);
                StockController.DeleteAllAllocations(OrderDetails);
            }

            // The adapter's save runs on the thread pool. Stock level changes are cleared only
            // after it finishes without throwing.
            await Task.Run(() => _viewModelDataAdapter.SaveDataToModel(this));
            StockController.ClearStockLevelChanges();

        }

        public async Task SaveDataToModelAsync(DataSaveReason reason)
        {
            // This is narrower than the override: the rollback happens only for an Ok save of an
            // order that is neither active nor complete. For example, a cancelled order saved with
            // Ok is rolled back, while a completed one is not.
            if (!Order.StatusContext.IsActive() && reason == DataSaveReason.Ok && !Order.StatusContext.IsComplete())
            {
                StockController.RollBackStockLevelChanges(OrderDetails);
                StockController.DeleteAllAllocations(OrderDetails);
            }

            await Task.Run(() => _viewModelDataAdapter.SaveDataToModel(this));
            // Other reasons skip ClearStockLevelChanges, so the RollBackStockLevelChanges call in
            // Dispose still works on whatever the controller holds.
            if (reason == DataSaveReason.Ok)
                StockController.ClearStockLevelChanges();
        }

        public override void SetWindowTitle()
        {
            WindowTitle = "Window Title Goes Here";
        }

        public override void Dispose()
        {
            // Rows with a negative Id have Allocated reset to "0" and any Picking bucket zeroed
            // before the rollback runs.
            foreach (var row in OrderDetails)
                if (row.Id < 0)
                {
                    row.Allocated = 0.ToString();
                    if (row.StateQtyCollection.QtyPicking != null)
                        row.StateQtyCollection.QtyPicking.Qty = 0;
                }

            // Stock level changes are rolled back on every dispose. Allocations are deleted only
            // when the order is neither active nor complete.
            StockController.RollBackStockLevelChanges(OrderDetails);
            if (!Order.StatusContext.IsActive() && !Order.StatusContext.IsComplete())
            {
                StockController.DeleteAllAllocations(OrderDetails);
            }
            _messageBus.Unsubscribe("ProductStockLevelChangedMessage", this);
            
            base.Dispose();
        }

        public void Update(string message, object parm)
        {
            // The parameter is cast to int, so this message must carry an int, or the cast throws
            // InvalidCastException.
            if (message == "ProductStockLevelChangedMessage")
                _viewModelDataAdapter.RefreshStockLevels((int)parm, this);
        }

        public void OrderDetailOnStockLevelChangedEvent(object sender, StockLevelChangedEventArgs e)
        {
            // The Sku and stock level carried by the event are applied to all lines through the
            // stock controller.
            StockController.UpdateStockLevelForSameSkus(OrderDetails, e.Sku, e.StockLevel);
        }

        #endregion

        /// <summary>
        /// A simple pair of an id and a description, with no behaviour of its own.
        /// </summary>
        public class OrderDetailStatus
        {
            public int Id
            {
                get;
                set;
            }
            public string Description { get; set; }
        }

    }
}
