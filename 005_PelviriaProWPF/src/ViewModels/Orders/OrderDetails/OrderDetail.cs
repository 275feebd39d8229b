/*
 * Backs one editable order line with WPF change notification: quantity, stock allocation, pricing
 * with tax, status, comments and serial number. Tracked setters call OnPropertyChanged(true),
 * which sets HasChanges and so raises OnHasChanges. Qty, PriceEach and SelectedVatRate each
 * recompute PriceEachIncTax and then LineTotal, and a change in LineTotal raises
 * OnLineItemPriceChanged. An allocation edit is validated and passed to IAllocationManager before
 * it is stored. The manager's StockLevelChangedEvent is re-raised with this line as sender until
 * Dispose unsubscribes. While Initialising is true, the quantity guard and the allocation manager
 * are bypassed, so loaded values are taken as given.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Runtime.CompilerServices;
using System.Windows.Input;
using IXTETOR.db;
using static IXTETOR.Orders;
using Pelviria.Pro.WPF.Annotations;
using Pelviria.Pro.WPF.ViewModels.Generic.ConstantTotaliser;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Allocations;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.LineStatus;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.State.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine;
using Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.Validation;
using Pelviria.Pro.WPF.Views.Orders.OrderEditor;
using Pelviria.Pro.WPF.Views.ViewFactory;
using static Pelviria.Shared.Purchases;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;

namespace Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
{
    public class OrderDetail : IOrderDetail, INotifyPropertyChanged, IDisposable
    {
        /// <summary>
        /// Makes Dispose(bool) run its body once; later calls return immediately.
        /// </summary>
        private bool _disposed;

        private readonly IAllocationManager _allocationManager;
        private readonly IConstantTotalItemListBuilder<IStateQtyCollection> _constantTotalItemListBuilder;
        private readonly IViewFactory _viewFactory;
        private readonly IUserNotification _userNotification;
        private bool _isStateQtyReadOnly;
        private bool _isReadOnly;
        private IStatusContext _statusContext;
        private int _qty;
        private bool _isAutoPurchaseEnabled;
        private bool _canUserClickPurchasingArrows;
        private string _allocated;
        private string _stockLevel;
        private TaxRate _selectedVatRate;
        private decimal _priceEach;
        private decimal _priceEachIncTax;
        private decimal _lineTotal;
        private decimal _lineTotalIncTax;
        private IStatus _selectedStatus;
        private OrderDetailStatus _selectedOrderDetailStatus;
        private string _comments;
        private string _serialNumber;
        private int _sortOrder;
        private bool _hasChanges;
        private int _hierarchyLevel;
        private RelayCommand _editCommentsCommand;

        public OrderDetail(IAllocationManager allocationManager, 
            IConstantTotalItemListBuilder<IStateQtyCollection> constantTotalItemListBuilder,
            IOrderDetailQtyGuard orderDetailQtyGuard,
            IViewFactory viewFactory,
            IUserNotification userNotification)
        {
            this._allocationManager = allocationManager;

            // Through this handler the manager holds a reference to the line until Dispose removes
            // it.
            this._allocationManager.StockLevelChangedEvent += AllocationManagerOnStockLevelChangedEvent;

            this._constantTotalItemListBuilder = constantTotalItemListBuilder;
            OrderDetailQtyGuard = orderDetailQtyGuard;
            this._viewFactory = viewFactory;
            _userNotification = userNotification;
        }

        /// <summary>
        /// Forwards the manager's args unchanged but with this line as sender, so listeners on the
        /// line need not know the manager.
        /// </summary>
        private void AllocationManagerOnStockLevelChangedEvent(object sender, StockLevelChangedEventArgs e)
        {
            StockLevelChangedEvent?.Invoke(this, e);
        }

        /// <summary>
        /// Runs only if Dispose was not called. Passing false skips the unsubscribe and just marks
        /// the object disposed.
        /// </summary>
        ~OrderDetail()
        {
            Dispose(false);
        }

        public IOrderDetailQtyGuard OrderDetailQtyGuard { get; set; }
        public int WinFormOwnerHandle { get; set; }

        #region Order event handling
        public event EventHandler OnLineItemPriceChanged;
        public event EventHandler OnHasChanges;
        public event EventHandler OnStateQtyTransitionCommand;
        public event EventHandler OnQtyChanged;
        public event EventHandler<StockLevelChangedEventArgs> StockLevelChangedEvent;


        /// <summary>
        /// No equality check: every assignment recomputes CanUserClickPurchasingArrows, sets
        /// HasChanges and notifies StateQtysEnabled, which derives from this value.
        /// </summary>
        public bool IsStateQtyReadOnly
        {
            get { return _isStateQtyReadOnly; }
            set
            {
                _isStateQtyReadOnly = value;
                UpdateCanUserClickPurchasingArrows();
                OnPropertyChanged(true, nameof(IsStateQtyReadOnly));
                OnPropertyChanged(true, nameof(StateQtysEnabled));
            }
        }

        /// <summary>
        /// Also copies the value into IsStateQtyReadOnly. That flag can still change on its own
        /// afterwards, and reassigning the same IsReadOnly will not reset it.
        /// </summary>
        public bool IsReadOnly
        {
            get { return _isReadOnly; }
            set
            {
                if (value == _isReadOnly)
                {
                    return;
                }

                _isReadOnly = value;
                IsStateQtyReadOnly = value;

                OnPropertyChanged(true, nameof(IsReadOnly));
            }
        }

        public event EventHandler OnQtyIncreased;
        public event EventHandler OnQtyReduced;

        public IStatusContext StatusContext
        {
            get { return _statusContext; }
            set
            {
                if (Equals(value, _statusContext))
                {
                    return;
                }

                _statusContext = value;
                OnPropertyChanged(true, nameof(StatusContext));
            }
        }

        public IStateQtyCollection StateQtyCollection { get; set; }

        #endregion
        #region Properties

        /// <summary>
        /// When true, Qty skips OrderDetailQtyGuard and Allocated skips the allocation manager;
        /// notifications and events still fire.
        /// </summary>
        public bool Initialising { get; set; }

        public int Id { get; set; }

        public int? ParentOrderDetailsId { get; set; }

        public int OrderNo { get; set; }

        /// <summary>
        /// Null for non-assembly lines; assemblies get a pack URI to an image in this assembly.
        /// </summary>
        public string IconImage
        {
            get
            {
                if (!IsAssembly)
                {
                    return null;
                }

                return "/Pelviria.Pro.WPF;component/images/16/gearwheels.png";
            }
        }

        public int Sku { get; set; }

        public int? AssemblyId { get; set; }

        public string Description { get; set; }

        public string Manufacturer { get; set; }
        public int Qty
        {
            get { return _qty; }
            set
            {
                // A returned line holds a negative quantity: entering 3 while the status is
                // returned stores -3. Switching the status alone does not flip an existing Qty;
                // the sign changes on the next assignment.
                if (SelectedStatus is OrderDetailReturnedStatus && value > 0)
                {
                    value *= -1;
                }

                // Compared after the sign flip, so re-entering 3 when Qty is already -3 does
                // nothing.
                if (value == _qty)
                {
                    return;
                }

                // The guard can veto silently: the field keeps its old value and no event is
                // raised.
                if (!Initialising)
                {
                    if (!OrderDetailQtyGuard.AllConditionsMet(value))
                    {
                        return;
                    }
                }

                // Captured before the field is overwritten. Equal values returned above, so false
                // here means a decrease.
                bool isIncreased = value > _qty;

                _qty = value;
                OnPropertyChanged(true);
                // Order matters: UpdateLineTotal reads PriceEachIncTax, so the inc-tax price is
                // refreshed first.
                UpdateIncTaxPriceEach();
                UpdateLineTotal();

                if (isIncreased)
                {
                    OnQtyIncreased?.Invoke(this, EventArgs.Empty);
                }

                // Only positive reductions count. A decrease to zero or to a negative value, such
                // as a returned line's, skips the allocation clip and OnQtyReduced.
                if (value > 0 && !isIncreased)
                {
                    if (IsRootItem)
                    {
                        // Allocated may hold text such as n/a, which fails to parse and is left
                        // alone.
                        if (int.TryParse(Allocated, out int allocatedQty))
                        {
                            if (allocatedQty > _qty)
                            {
                                // Goes through the Allocated setter, so the manager is told unless
                                // Initialising: reducing 5 to 3 with 5 allocated sets Allocated to
                                // "3". If the manager throws StockAllocationException, the user
                                // sees an error, Allocated stays at 5 and the new Qty remains.
                                Allocated = _qty.ToString();
                            }
                        }
                    }

                    OnQtyReduced?.Invoke(this, EventArgs.Empty);
                }

                // Raised for every accepted change, after the increase or reduction event.
                OnQtyChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        public int BaseQty { get; set; }

        public bool IsAutoPurchaseEnabled
        {
            get { return _isAutoPurchaseEnabled; }
            set
            {
                _isAutoPurchaseEnabled = value;
                UpdateCanUserClickPurchasingArrows();
                OnPropertyChanged(true, nameof(IsAutoPurchaseEnabled));
            }
        }

        /// <summary>
        /// The purchasing arrows are usable only when the state quantities are editable and
        /// auto-purchase is off; turning on either flag disables them.
        /// </summary>
        private void UpdateCanUserClickPurchasingArrows()
        {
            CanUserClickPurchasingArrows = !IsStateQtyReadOnly && !IsAutoPurchaseEnabled;
        }

        /// <summary>
        /// No equality check, so each recompute marks the line as changed even when the value is
        /// the same.
        /// </summary>
        public bool CanUserClickPurchasingArrows
        {
            get { return _canUserClickPurchasingArrows; }
            set
            {
                _canUserClickPurchasingArrows = value;
                OnPropertyChanged(true, nameof(CanUserClickPurchasingArrows));
            }
        }

        public bool StateQtysEnabled => !IsStateQtyReadOnly;

        public bool IsAllocatable { get; set; }

        /// <summary>
        /// RegularExpressionAttribute requires the match to cover the whole value. This accepts
        /// digits with optional leading hyphens, such as -5 or 12, or n/a and N/A; 1.5 and abc
        /// fail.
        /// </summary>
        [RegularExpression("^-*\\d+|n\\/a|N\\/A$", ErrorMessage = "{0} is not a valid whole number.\r\n\r\nPress [Esc] to cancel.")]
        public string Allocated
        {
            get { return _allocated; }
            set
            {
                // Validator.ValidateProperty throws ValidationException on a bad value before any
                // state changes, so invalid text reaches neither the manager nor the field.
                var context = new ValidationContext(this, null, null);
                context.MemberName = nameof(Allocated); 
                Validator.ValidateProperty(value, context);

                if (value == _allocated)
                {
                    return;
                }

                // The manager is told before the field changes. A StockAllocationException shows
                // an error and returns, leaving the previous allocation in place.
                try
                {
                    if (!Initialising)
                    {
                        _allocationManager?.AllocationChanged(this, value);
                    }
                }
                catch (StockAllocationException stockAllocationException)
                {
                    _userNotification.PresentErrorMessageToUser("Cannot Allocate Stock", stockAllocationException.Message);
                    return;
                }

                _allocated = value;
                OnPropertyChanged(true);
            }
        }

        public string AllocatedInitialValue { get; set; }

        public int TemporaryAllocationId { get; set; }

        public void UpdateAllocationOrderDetailsId(int oldId, int newId, int sku, string qty)
        {
            _allocationManager.UpdateAllocationOrderDetailsId(oldId, newId, sku, qty);
        }

        /// <summary>
        /// Opens a non-modal view of this line's purchases in progress, passing WinFormOwnerHandle
        /// to the factory. ShowOnOrderPurchases does the same for on-order purchases.
        /// </summary>
        public void ShowOpenPurchases()
        {
            var view = _viewFactory.CreateOrderDetailPurchasesView(Id, Pelviria.Shared.Purchases.PurchaseStatus.InProgress, WinFormOwnerHandle);
            view.Show();
        }

        public void ShowOnOrderPurchases()
        {
            var view = _viewFactory.CreateOrderDetailPurchasesView(Id, Pelviria.Shared.Purchases.PurchaseStatus.OnOrder, WinFormOwnerHandle);
            view.Show();
        }
        
        /// <summary>
        /// Re-raises the state quantity command with this line as sender and the original args.
        /// </summary>
        public void NotifyStateQtyTransitionCommand(object sender, StateQtyTransitionCommandArgs e)
        {
            OnStateQtyTransitionCommand?.Invoke(this, e);
        }

        /// <summary>
        /// Raises PropertyChanged with tracking off, so a stock level refresh does not mark the
        /// line as changed.
        /// </summary>
        public string StockLevel
        {
            get { return _stockLevel; }
            set
            {
                if (value == _stockLevel)
                {
                    return;
                }

                _stockLevel = value;
                OnPropertyChanged(false);
            }
        }

        /// <summary>
        /// Cast to the Totaliser's calculation mode enum; 0 also selects the per-unit rounding
        /// branch in UpdateLineTotal.
        /// </summary>
        public int TaxCalculationMode { get; set; }
        /// <summary>
        /// A rate change alters only the inc-tax values, which raise no price event, so this setter
        /// raises OnLineItemPriceChanged itself.
        /// </summary>
        public TaxRate SelectedVatRate
        {
            get { return _selectedVatRate; }
            set
            {
                if (Equals(value, _selectedVatRate))
                {
                    return;
                }

                _selectedVatRate = value;
                UpdateIncTaxPriceEach();
                UpdateLineTotal();
                OnPropertyChanged(true, nameof(SelectedVatRate));
                OnLineItemPriceChanged?.Invoke(this, null);
            }
        }

        public decimal CostPrice { get; set; }

        public double TradeMargin { get; set; }

        public double RetailMargin { get; set; }

        public decimal PriceEach
        {
            get { return _priceEach; }
            set
            {
                if (value == _priceEach)
                {
                    return;
                }

                _priceEach = value;
                OnPropertyChanged(true);
                UpdateIncTaxPriceEach();
                UpdateLineTotal();
            }
        }

        /// <summary>
        /// Without a rate, the inc-tax price keeps its previous value. Otherwise one unit at
        /// PriceEach is run through a single-item Totaliser with the line's tax mode and rate, and
        /// its gross total becomes the per-unit inc-tax price.
        /// </summary>
        public void UpdateIncTaxPriceEach()
        {
            if (SelectedVatRate == null)
            {
                return;
            }

            IXTETOR.Orders.Totaliser totaliser = new IXTETOR.Orders.Totaliser((IXTETOR.Config.Finance.TaxcalculationModes)TaxCalculationMode);
            totaliser.AddItem(new IXTETOR.Orders.Totaliser.GenericItem { Price = PriceEach, Quantity = 1, SKU = 0, TaxPercentage = (decimal)SelectedVatRate.Rate });
            PriceEachIncTax = totaliser.GrossTotal(false);
        }

        public void UpdateLineTotal()
        {
            // Mode 0 rounds the unit price to 2 places, with halves away from zero, before
            // multiplying. PriceEach 1.005 and Qty 3 give 1.01 * 3 = 3.03, where other modes give
            // 3.015.
            if (TaxCalculationMode == 0)
            {
                LineTotal = Qty * Math.Round(PriceEach, 2, MidpointRounding.AwayFromZero);
                LineTotalIncTax = Qty * (Math.Round(PriceEachIncTax, 2, MidpointRounding.AwayFromZero));
            }
            else
            {
                LineTotal = Qty * PriceEach;
                LineTotalIncTax = Qty * PriceEachIncTax;
            }
        }

        public decimal PriceEachIncTax
        {
            get { return _priceEachIncTax; }
            set
            {
                if (value == _priceEachIncTax)
                {
                    return;
                }

                _priceEachIncTax = value;
                OnPropertyChanged(true);
            }
        }

        public decimal LineTotal
        {
            get { return _lineTotal; }
            set
            {
                if (value == _lineTotal)
                {
                    return;
                }

                _lineTotal = value;
                OnPropertyChanged(true);
                // Only the net total raises the price event; LineTotalIncTax below raises none.
                OnLineItemPriceChanged?.Invoke(this, null);
            }
        }

        public decimal LineTotalIncTax
        {
            get { return _lineTotalIncTax; }
            set
            {
                if (value == _lineTotalIncTax)
                {
                    return;
                }

                _lineTotalIncTax = value;
                OnPropertyChanged(true);
            }
        }

        /// <summary>
        /// When a status is already set, the request goes through TransitionTo with the current
        /// Qty, which decides the status actually stored. The first assignment, made while none is
        /// set, is stored as given.
        /// </summary>
        public IStatus SelectedStatus
        {
            get { return _selectedStatus; }
            set
            {
                IStatus status = value;

                if (_selectedStatus != null)
                {
                    status = _selectedStatus.TransitionTo(status, Qty);
                }

                // Statuses are compared by Description, not by reference, to decide whether
                // anything changed.
                if (status?.Description == _selectedStatus?.Description)
                {
                    return;
                }

                _selectedStatus = status;
                OnPropertyChanged(true);
            }
        }

        /// <summary>
        /// Updated the selected status without performing any business rules.
        /// Useful if you want to restore a previous state.
        /// </summary>
        public void SetSelectedStatusBypassLogic(IStatus status)
        {
            // Skips TransitionTo and change tracking. The same reference does nothing, but a
            // different object with the same Description is still stored.
            if (ReferenceEquals(_selectedStatus, status))
            {
                return;
            }

            _selectedStatus = status;
            OnPropertyChanged(false, nameof(SelectedStatus));
        }

        public OrderDetailStatus SelectedOrderDetailStatus
        {
            get { return _selectedOrderDetailStatus; }
            set
            {
                if (Equals(value, _selectedOrderDetailStatus))
                {
                    return;
                }

                _selectedOrderDetailStatus = value;
                OnPropertyChanged(true);
            }
        }

        public string Comments
        {
            get { return _comments; }
            set
            {
                if (value == _comments)
                {
                    return;
                }

                _comments = value;
                OnPropertyChanged(true);
            }
        }

        public string SerialNumber
        {
            get { return _serialNumber; }
            set
            {
                if (value == _serialNumber)
                {
                    return;
                }

                _serialNumber = value;
                OnPropertyChanged(true);
            }
        }

        public int SortOrder
        {
            get { return _sortOrder; }
            set
            {
                if (value == _sortOrder)
                {
                    return;
                }

                _sortOrder = value;
                OnPropertyChanged(true);
            }
        }

        public bool IsRootItem { get; set; }
        public bool IsAssembly { get; set; }

        /// <summary>
        /// An Id of 0 or below is treated as a line not yet saved.
        /// </summary>
        public bool HasBeenCommitedToModel()
        {
            return Id > 0;
        }

        /// <summary>
        /// While HasChanges is already true, every assignment raises OnHasChanges, so each tracked
        /// edit notifies again. Traced: false to true raises once, true to true raises once, and
        /// true to false raises twice.
        /// </summary>
        public bool HasChanges
        {
            get { return _hasChanges; }
            set
            {
                if (_hasChanges)
                {
                    OnHasChanges?.Invoke(this, EventArgs.Empty);
                }

                if (_hasChanges == value)
                {
                    return;
                }

                _hasChanges = value;
                OnHasChanges?.Invoke(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Raises OnHasChanges directly, without setting HasChanges or raising PropertyChanged.
        /// </summary>
        public int HierarchyLevel
        {
            get { return _hierarchyLevel; }
            set
            {
                if (_hierarchyLevel == value)
                {
                    return;
                }

                _hierarchyLevel = value;
                OnHasChanges?.Invoke(this, EventArgs.Empty);
            }
        }

        #endregion
        #region INotifyPropertyChanged

        public event PropertyChangedEventHandler PropertyChanged;

        /// <summary>
        /// HasChanges is set before PropertyChanged, so OnHasChanges listeners run first;
        /// CallerMemberName supplies the property name when it is omitted.
        /// </summary>
        [NotifyPropertyChangedInvocator]
        protected virtual void OnPropertyChanged(bool trackChanges = true, [CallerMemberName] string propertyName = null)
        {
            if (trackChanges)
            {
                HasChanges = true;
            }

            PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }
        #endregion

        public event EventHandler OnStateQtyChangedHandler;

        /// <summary>
        /// Handler for state quantity changes: marks the line changed and re-raises with this line
        /// as sender.
        /// </summary>
        public void OnStateQtyChanged(object sender, EventArgs e)
        {
            HasChanges = true;
            OnStateQtyChangedHandler?.Invoke(this, EventArgs.Empty);
        }

        public bool ReturnedItemsGoBackIntoStock { get; set; }

        /// <summary>
        /// Created once on first access and always executable.
        /// </summary>
        public ICommand EditCommentsCommand
        {
            get
            {
                return _editCommentsCommand ?? (_editCommentsCommand = new RelayCommand(
                           EditComments, () => { return true; }));
            }
        }

        private void EditComments()
        {
            var window = new OrderLineItemCommentsEditorView(Comments, false);
            var ok = window.ShowDialog();
            // Only an OK result (true) writes back; cancel or a null result leaves Comments
            // unchanged. The write goes through the setter, so differing text marks the line
            // changed.
            if (ok == true)
            {
                Comments = window.Comments;
            }
        }

        public void Dispose()
        {
            Dispose(true);
            // Suppress finalization.
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (_disposed)
            {
                return;
            }
            // Unsubscribes only on an explicit Dispose. Clearing StockLevelChangedEvent also drops
            // this line's own subscribers.
            if (disposing)
            {
                _allocationManager.StockLevelChangedEvent -= AllocationManagerOnStockLevelChangedEvent;
                StockLevelChangedEvent = null;
            }

            _disposed = true;
        }
    }
}
