/*
 * Drives a barcode-scanning receiver for the outstanding lines of a purchase, built from the
 * purchase details view model passed in. The data adapter fills PurchaseReceiverItems on
 * construction. On save, the adapter applies each changed row to its purchase detail on a
 * background task. Each scan looks up matching SKUs, then either adds one to the first row with
 * that SKU that still has units to receive, or in multiple-scan mode selects that row and raises
 * an event. A failure shows a message and plays an error sound.
 */
using System;
using System.Threading.Tasks;
using System.Linq;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.IO;
using System.Media;
using System.Timers;
using System.Windows;
using System.Windows.Input;
using System.Windows.Resources;
using Pelviria.Processes;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.ViewModels;
using Pelviria.MessageBus;
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Purchases.PurchaseDetails.Receiver
{
    public class PurchaseReceiverViewModel : ViewModelBase
    {
        private IPurchaseReceiverItem _selectedPurchaseReceiverItem;
        private readonly IPurchaseReceiverViewModelDataAdapter<PurchaseReceiverViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private bool _receivedAll;
        private string _errorMessage;
        private bool _isMultipleScanMode;
        private RelayCommand _myCommand;

        public PurchaseReceiverViewModel()
        {
        }

        public PurchaseReceiverViewModel(PurchaseDetailsProductsViewModel purchaseDetailsViewModel, IPurchaseReceiverViewModelDataAdapter<PurchaseReceiverViewModel> viewModelDataAdapter, IViewFactory viewFactory, IMessageBus messageBus, IUserNotification userNotification, IAttributeValidator attributeValidator, int winFormOwnerHandle) : base(attributeValidator)
        {
            PurchaseDetailsViewModel = purchaseDetailsViewModel;
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;

            // Must follow the PurchaseDetailsViewModel assignment, because the adapter builds the
            // rows from its PurchaseDetails.
            LoadDataFromModel();
            SetWindowTitle();
        }

        public PurchaseDetailsProductsViewModel PurchaseDetailsViewModel { get; set; }

        public ObservableCollection<IPurchaseReceiverItem> PurchaseReceiverItems { get; set; }

        public IPurchaseReceiverItem SelectedPurchaseReceiverItem
        {
            get => _selectedPurchaseReceiverItem;
            set
            {
                // No need to carry on updating UI if value is the same.
                if (Equals(value, _selectedPurchaseReceiverItem)) return;

                _selectedPurchaseReceiverItem = value;
                OnPropertyChanged();
            }
        }

        public bool ReceivedAll
        {
            get => _receivedAll;
            set
            {
                if (value == _receivedAll) return;
                _receivedAll = value;
                OnPropertyChanged();
            }
        }

        public string ErrorMessage
        {
            get => _errorMessage;
            set
            {
                if (value == _errorMessage) return;
                _errorMessage = value;
                OnPropertyChanged();
            }
        }

        public bool IsMultipleScanMode
        {
            get => _isMultipleScanMode;
            set
            {
                if (value == _isMultipleScanMode) return;
                _isMultipleScanMode = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Raised only in multiple-scan mode, after the matching row has been selected.
        /// </summary>
        public event EventHandler OnPurchaseDetailReceivedFocus;

        public void SearchForBarcode(string barcode)
        {
            // Cleared first, so a successful scan leaves no earlier error showing.
            ErrorMessage = string.Empty;

            List<int> skus = _viewModelDataAdapter.GetMatchingSkus(barcode);

            if (skus.Any() == false)
            {
                Error($"No product found matching barcode {barcode}.");
                return;
            }

            // Several products may share a barcode, and each matching SKU is handled on its own.
            // One scan can therefore update several rows, or raise one error and one beep per SKU
            // with nothing left to receive.
            foreach (int sku in skus)
            {
                var updated = false;

                foreach (var receivableItem in PurchaseReceiverItems)
                {

                    // SKUs are compared as text with an ordinal comparison, so 123 matches "123"
                    // but not "0123". A row qualifies only while QtyReceived is below Outstanding,
                    // and the first such row in list order wins.
                    if (string.CompareOrdinal(receivableItem.Sku, sku.ToString()) == 0 &&
                        receivableItem.Outstanding > receivableItem.QtyReceived)
                    {
                        SelectedPurchaseReceiverItem = receivableItem;

                        if (IsMultipleScanMode)
                        {
                            OnPurchaseDetailReceivedFocus?.Invoke(this, EventArgs.Empty);
                            updated = true;
                            break;
                        }

                        // Example: with Outstanding 2 and QtyReceived 1, the quantity becomes 2;
                        // on the PurchaseReceiverItem rows the adapter creates, this also flips
                        // AllReceived to true.
                        receivableItem.QtyReceived += 1;
                        updated = true;
                        break;
                    }
                }

                // Reached when no row has this SKU or every row with it is fully received.
                if (!updated)
                {
                    Error("Too many items received, there are no more outstanding items to receive");
                }
            }
        }

        private void Error(string message)
        {
            ErrorMessage = message;
            ErrorBeep();
        }

        private void ErrorBeep()
        {
            StreamResourceInfo streamResourceInfo = Application.GetResourceStream(new Uri("pack://application:,,,/Pelviria.Pro.WPF;component/Sounds/wrong-answer-pops-version-1.wav"));
            // When no resource stream is returned, the sound is skipped and only the message
            // shows.
            if (streamResourceInfo == null) return;
            using (Stream stream = streamResourceInfo.Stream)
            {
                SoundPlayer player = new SoundPlayer(stream);
                // Load reads the WAV data before Play starts playback.
                player.Load();
                player.Play();
            }
        }

        public ICommand MyCommand => _myCommand ?? (_myCommand = new RelayCommand(MyCommandMethod, () => true));

        private void MyCommandMethod()
        {

        }

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
            // Runs the adapter on a thread-pool thread; its exceptions surface at the await for
            // the caller.
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }

        public override void SetWindowTitle()
        {
            WindowTitle = "Purchase Receiver";
        }

        /// <summary>
        /// Flips the view-level flag and pushes it into every row, overwriting quantities set one
        /// by one. On PurchaseReceiverItem rows, true sets each QtyReceived to Outstanding and
        /// false sets it to 0.
        /// </summary>
        public void ToggleReceivedAll()
        {
            ReceivedAll = !ReceivedAll;
            foreach (var receivableItem in PurchaseReceiverItems)
            {
                receivableItem.AllReceived = ReceivedAll;
            }
        }
    }
}
