/*
 * Backs the stock-level section of a product: stock level, location, reorder settings, discontinue
 * flags and the last stock check date. It also holds a shared stock-control view model whose
 * property changes mark HasChanges. The constructor hooks the shared model and three location
 * messages, has the adapter load the location list and then the product values, and clears both
 * change flags afterwards. Once IsInitialised is set, changing StockLevel stamps the current time
 * as the stock check date and recomputes the allocated/free text. Update keeps Locations in step
 * with bus messages, and Dispose removes the subscriptions and the event handler.
 */
using System;
using System.Collections.ObjectModel;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.Shared;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using IXTETOR;
using IXTETOR.db;
using Pelviria.Pro.WPF.ViewModels.Products.Shared;

namespace Pelviria.Pro.WPF.ViewModels.Products.StockLevels
{
    public class ProductStockLevelsViewModel : ViewModelBase, IMessageBusSubscriber
    {
        private const string LocationEditedMessage = "ProductLocationEdited";
        private const string LocationAddedMessage = "ProductLocationAdded";
        private const string LocationDeletedMessage = "ProductLocationDeleted";
        private readonly IProductStockLevelsViewModelDataAdapter<ProductStockLevelsViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        /// <summary>
        /// Set only when a whole-number StockLevel is entered, separately from HasChanges, which
        /// other edits also set; both are cleared after load.
        /// </summary>
        public bool StockLevelHasChanges;
        private string _stockLevel;
        private string _allocatedFree;
        private ProductLocation _selectedLocation;
        private bool _reorderWhenLow;
        private string _lastStockCheckDateString;
        private DateTime? _lastStockCheckDate;
        private string _lowStockLevel;
        private string _amountToReorder;
        private bool _automaticDiscontinue;
        private bool _discontinued;
        private bool _stockCheckedToday;
        private RelayCommand _setLastStockCheckDateCommand;
        private RelayCommand _viewProductAllocationsCommand;
        private RelayCommand _viewProductLocationsCommand;

        public ProductStockLevelsViewModel(Product product,
            IProductStockLevelsViewModelDataAdapter<ProductStockLevelsViewModel> viewModelDataAdapter,
            IAssembliesStockControlSharedViewModel sharedStockControlViewModel, IViewFactory viewFactory,
            IUserNotification userNotification, IMessageBus messageBus, IAttributeValidator attributeValidator) :
            base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            AssembliesStockControlSharedViewModel = sharedStockControlViewModel;
            // The handler is hooked before loading, so values the adapter writes into the shared
            // model also set HasChanges, which is why the flag is cleared at the end.
            AssembliesStockControlSharedViewModel.PropertyChanged += SharedStockControlViewModelOnPropertyChanged;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;
            Product = product;

            _messageBus.Subscribe(LocationEditedMessage, this);
            _messageBus.Subscribe(LocationAddedMessage, this);
            _messageBus.Subscribe(LocationDeletedMessage, this);

            // Lookup data is loaded first because LoadDataFromModel picks SelectedLocation out of
            // Locations.
            _viewModelDataAdapter.LoadLookupData(this);
            _viewModelDataAdapter.LoadDataFromModel(this);

            // Every setter run by the load sets HasChanges, so both flags are cleared only now.
            StockLevelHasChanges = false;
            HasChanges = false;
            
            HelpButtonUrl = "https://www.vendor.example/Help/products-product-details-stock-levels";
        }

        private void SharedStockControlViewModelOnPropertyChanged(object sender,
            System.ComponentModel.PropertyChangedEventArgs e)
        {
            HasChanges = true;
        }

        /// <summary>
        /// Leaves the adapter, factory, bus and shared model unset; Update, the commands, saving
        /// and Dispose all need the other constructor.
        /// </summary>
        public ProductStockLevelsViewModel()
        {
        }

        public IAssembliesStockControlSharedViewModel AssembliesStockControlSharedViewModel { get; set; }

        public Product Product { get; set; }

        [System.ComponentModel.DataAnnotations.Display(Name = "Stock Level")]
        [System.ComponentModel.DataAnnotations.RegularExpression("^-*\\d+$",
            ErrorMessage = "{0} is not a valid whole number.")]
        public string StockLevel
        {
            get => _stockLevel;
            set
            {
                if (value == _stockLevel)
                {
                    return;
                }

                _stockLevel = value;
                OnPropertyChanged();

                // Text that fails IsInteger is stored and shown, but it does not update
                // AllocatedFree or set either change flag.
                if (!StockLevel.IsInteger())
                {
                    return;
                }

                // The adapter sets IsInitialised only after its load, so the initial stock level
                // does not stamp a stock check date.
                if (IsInitialised)
                {
                    SetLastStockCheckDate();
                }


                // Shows allocated and free stock as allocated/(stock minus allocated): with
                // AllocatedQty 3 and StockLevel 10 this gives 3/7. AllocatedQty must be set before
                // StockLevel for the figure to be right.
                AllocatedFree = AllocatedQty + "/" + (Convert.ToInt32(StockLevel) - AllocatedQty);
                StockLevelHasChanges = true;
                HasChanges = true;
            }
        }

        /// <summary>
        /// Quantity already allocated to orders, which the adapter sets from the product's SKU; it
        /// raises no change notification.
        /// </summary>
        public int AllocatedQty { get; set; }

        public string AllocatedFree
        {
            get => _allocatedFree;
            set
            {
                if (value == _allocatedFree)
                {
                    return;
                }

                _allocatedFree = value;
                OnPropertyChanged();
                HasChanges = true;
            }
        }

        public ProductLocation SelectedLocation
        {
            get => _selectedLocation;
            set
            {
                if (Equals(value, _selectedLocation))
                {
                    return;
                }

                _selectedLocation = value;
                OnPropertyChanged();
                HasChanges = true;
            }
        }

        public ObservableCollection<ProductLocation> Locations { get; set; }

        public bool ReorderWhenLow
        {
            get => _reorderWhenLow;
            set
            {
                if (value == _reorderWhenLow)
                {
                    return;
                }

                _reorderWhenLow = value;
                OnPropertyChanged();
                HasChanges = true;
            }
        }

        public string LastStockCheckDateString
        {
            get => _lastStockCheckDateString;
            set
            {
                if (value.Equals(_lastStockCheckDateString))
                {
                    return;
                }

                _lastStockCheckDateString = value;
                OnPropertyChanged();
                HasChanges = true;
            }
        }

        public DateTime? LastStockCheckDate
        {
            get => _lastStockCheckDate;
            set
            {
                // Nullable Equals treats two nulls as equal, so loading a product with no date
                // returns here and leaves the text unset until the adapter writes Never.
                if (value.Equals(_lastStockCheckDate))
                {
                    return;
                }

                _lastStockCheckDate = value;
                // Clearing an earlier date to null shows today's date in the text.
                LastStockCheckDateString = "Last Stock Check: " + (_lastStockCheckDate ?? DateTime.Now).ToShortDateString();

                // Both sides go through LastThingOnThatDay before they are compared, so a date on
                // the current day matches. This setter only sets StockCheckedToday to true and
                // never clears it.
                if (_lastStockCheckDate?.LastThingOnThatDay() == DateTime.Now.LastThingOnThatDay())
                {
                    StockCheckedToday = true;
                }

                OnPropertyChanged();
                HasChanges = true;
            }
        }

        [System.ComponentModel.DataAnnotations.Display(Name = "Low Stock Level")]
        [System.ComponentModel.DataAnnotations.RegularExpression("^-*\\d+$",
            ErrorMessage = "{0} is not a valid whole number.")]
        public string LowStockLevel
        {
            get => _lowStockLevel;
            set
            {
                if (value == _lowStockLevel)
                {
                    return;
                }

                _lowStockLevel = value;
                OnPropertyChanged();
                HasChanges = true;
            }
        }

        [System.ComponentModel.DataAnnotations.Display(Name = "Amount to Reorder")]
        [System.ComponentModel.DataAnnotations.RegularExpression("^-*\\d+$",
            ErrorMessage = "{0} is not a valid whole number.")]
        public string AmountToReorder
        {
            get => _amountToReorder;
            set
            {
                if (value == _amountToReorder)
                {
                    return;
                }

                _amountToReorder = value;
                OnPropertyChanged();
                HasChanges = true;
            }
        }

        public bool AutomaticDiscontinue
        {
            get => _automaticDiscontinue;
            set
            {
                if (value == _automaticDiscontinue)
                {
                    return;
                }

                _automaticDiscontinue = value;
                OnPropertyChanged();
                HasChanges = true;
            }
        }

        public bool Discontinued
        {
            get => _discontinued;
            set
            {
                if (value == _discontinued)
                {
                    return;
                }

                _discontinued = value;
                OnPropertyChanged();
                HasChanges = true;
            }
        }

        public bool StockCheckedToday
        {
            get => _stockCheckedToday;
            set
            {
                if (value == _stockCheckedToday)
                {
                    return;
                }

                _stockCheckedToday = value;
                OnPropertyChanged();
                HasChanges = true;
            }
        }

        public ICommand SetLastStockCheckDateCommand =>
            _setLastStockCheckDateCommand ?? (_setLastStockCheckDateCommand = new RelayCommand(SetLastStockCheckDate,
                () => true));

        /// <summary>
        /// Stamps the current time and flags the check as done today; it is run by the command and,
        /// after initialisation, by the StockLevel setter.
        /// </summary>
        private void SetLastStockCheckDate()
        {
            LastStockCheckDate = DateTime.Now;
            StockCheckedToday = true;
        }

        /// <summary>
        /// The command is disabled when the product's SKU is 0, which the adapter treats as a new
        /// product.
        /// </summary>
        public ICommand ViewProductAllocationsCommand =>
            _viewProductAllocationsCommand ?? (_viewProductAllocationsCommand =
                new RelayCommand(ViewProductAllocations, () => Product?.SKU != 0));

        private void ViewProductAllocations()
        {
            // Show opens the allocations view without blocking, unlike the locations dialog.
            _viewFactory.CreateProductAllocationsView(Product.SKU, Environmentals.MainForm).Show();
        }

        public ICommand ViewProductLocationsCommand =>
            _viewProductLocationsCommand ?? (_viewProductLocationsCommand =
                new RelayCommand(ViewProductLocations, () => true));

        private void ViewProductLocations()
        {
            // Opens with location id 0 when no location is selected; ShowDialog blocks until the
            // dialog closes.
            _viewFactory.CreateProductLocationsView(SelectedLocation?.LocationId ?? 0).ShowDialog();
        }

        /// <summary>
        /// Values are loaded through the adapter in the constructor, so this override and the async
        /// one do nothing.
        /// </summary>
        public override void LoadDataFromModel()
        {
        }

        public override System.Threading.Tasks.Task LoadDataFromModelAsync()
        {
            return System.Threading.Tasks.Task.CompletedTask;
        }

        public override async System.Threading.Tasks.Task SaveDataToModelAsync()
        {
            // The adapter's save runs on a thread-pool thread, reading these properties and
            // writing into Product.
            await System.Threading.Tasks.Task.Run(() => { _viewModelDataAdapter.SaveDataToModel(this); });
        }

        public override void SetWindowTitle()
        {
        }

        public void Update(string message, object parm)
        {
            // Every handled message carries a ProductLocation; the cast throws for any other
            // parameter type.
            var location = (ProductLocation)parm;

            if (message == LocationDeletedMessage)
            {
                Locations.RemoveAt(IndexOfLocation(location.LocationId));
                return;
            }

            if (message == LocationAddedMessage)
            {
                // The new location goes before the first entry whose description does not sort
                // below its own. For example, Aisle B goes in at index 1, between Aisle A and Bay
                // 2. The list stays ordered only if it already was.
                Locations.Insert(IndexOfLocation(location.Description), location);
                return;
            }

            if (message != LocationEditedMessage)
            {
                return;
            }

            // Only the description of the listed object is updated, in place, so the same instance
            // stays selected.
            var existingLocation = Locations[IndexOfLocation(location.LocationId)];
            existingLocation.Description = location.Description;
            if (existingLocation.LocationId != SelectedLocation?.LocationId)
            {
                return;
            }

            // Clearing and then restoring the selection gets past the setter's Equals check so
            // bound views refresh; it also sets HasChanges.
            SelectedLocation = null;
            SelectedLocation = existingLocation;
        }

        /// <summary>
        /// Returns the index of the first entry with a matching id, or Count when no entry matches.
        /// </summary>
        private int IndexOfLocation(int locationId)
        {
            var index = 0;

            while (index < Locations.Count && Locations[index].LocationId != locationId)
            {
                index++;
            }

            return index;
        }

        /// <summary>
        /// Uses culture-sensitive string CompareTo and returns Count when every description sorts
        /// lower, so Insert appends.
        /// </summary>
        private int IndexOfLocation(string locationDescription)
        {
            var index = 0;

            while (index < Locations.Count && Locations[index].Description.CompareTo(locationDescription) < 0)
            {
                index++;
            }

            return index;
        }

        /// <summary>
        /// Removes the three subscriptions and the handler added in the constructor, so the bus and
        /// the shared model stop calling into this instance.
        /// </summary>
        public override void Dispose()
        {
            _messageBus.Unsubscribe(LocationEditedMessage, this);
            _messageBus.Unsubscribe(LocationAddedMessage, this);
            _messageBus.Unsubscribe(LocationDeletedMessage, this);
            AssembliesStockControlSharedViewModel.PropertyChanged -= SharedStockControlViewModelOnPropertyChanged;
        }
    }
}
