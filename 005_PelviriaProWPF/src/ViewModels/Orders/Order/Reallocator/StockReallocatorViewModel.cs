/*
 * Totals the allocation changes made on a list of order lines for one SKU and compares that total
 * with the quantity this order needs. The constructor stores the adapter and sets Sku and the
 * required quantity before loading, because the adapter reads viewModel.Sku to fetch the lines.
 * Each loaded line reports its changes through OnOrderItemAllocationChanged, which keeps the
 * running total. The OK button is enabled only while that total equals the requirement exactly.
 * SaveDataToModelAsync writes nothing back.
 */
using System.Collections.ObjectModel;
using System.Threading.Tasks;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.ViewModels;
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Orders.Order.Reallocator
{
    public class StockReallocatorViewModel : ViewModelBase
    {
        private readonly IStockReallocatorViewModelDataAdapter<StockReallocatorViewModel> _viewModelDataAdapter;
        /// <summary>
        /// Running sum of every AllocationDelta reported by the loaded lines; it starts at zero.
        /// </summary>
        private int _freeQtyAvailable;

        public StockReallocatorViewModel(int sku, int qty, IStockReallocatorViewModelDataAdapter<StockReallocatorViewModel> viewModelDataAdapter, IViewFactory viewFactory, IMessageBus messageBus, IUserNotification userNotification, IAttributeValidator attributeValidator, int winFormOwnerHandle) : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            UserNotification = userNotification;
            // Sku must be set before LoadDataFromModel below, since the adapter queries by it.
            Sku = sku;
            TotalQtyRequiredForThisOrder = qty;
            LoadDataFromModel();
            SetWindowTitle();
        }

        public StockReallocatorViewModel()
        {
        }

        public ObservableCollection<IReallocatorOrderItem> ReallocatorOrderItems { get; set; }

        public int Sku { get; set; }
        public int TotalQtyRequiredForThisOrder { get; set; }

        public int FreeQtyAvailable
        {
            get
            {
                return _freeQtyAvailable;
            }

            set
            {
                if (value == _freeQtyAvailable)
                {
                    return;
                }

                _freeQtyAvailable = value;
                OnPropertyChanged("FreeQtyAvailable");
                // IsAllocationsSatisfied is computed from this value, so its bindings are
                // refreshed here as well.
                OnPropertyChanged("IsAllocationsSatisfied");
            }
        }

        public bool IsAllocationsSatisfied
        {
            get
            {
                return AllocationsSatisfied();
            }
        }

        public bool AllocationsSatisfied()
        {
            // Exact match only: with 5 required, a total of 6 is not satisfied, so overshooting
            // keeps OK disabled.
            return FreeQtyAvailable == TotalQtyRequiredForThisOrder;
        }

        public int FreeQtyStillRequired()
        {
            // Goes negative once the total overshoots: 5 required and 7 freed gives -2.
            return TotalQtyRequiredForThisOrder - FreeQtyAvailable;
        }

        public void OnOrderItemAllocationChanged(object sender, OrderItemAllocationChangedEventArgs e)
        {
            // Deltas can be of either sign. Going through the property raises the notifications
            // for both bound properties.
            FreeQtyAvailable += e.AllocationDelta;
        }

        public override void SetWindowTitle()
        {
            WindowTitle = "De-allocate Stock";
        }

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override bool OkButtonEnabledPredicate()
        {
            return IsAllocationsSatisfied;
        }

        public override Task SaveDataToModelAsync()
        {
            return Task.CompletedTask;
        }
    }
}
