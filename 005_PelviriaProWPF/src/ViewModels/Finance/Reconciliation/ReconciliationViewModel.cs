/*
 * Drives a bank reconciliation window. It loads a reconciliation through a data adapter and shows
 * incoming and outgoing payments in two tracked collections. Totals update as payments are ticked
 * as reconciled: each collection's CollectionChanged handler attaches a PropertyChanged handler to
 * added payments. A change on such a payment recomputes that side's reconciled sum, then the
 * running total, the reconciled balance and the difference. Commands toggle one payment, save,
 * reopen the edit dialog or complete the reconciliation, and saving runs the adapter on a
 * background thread. A message bus subscription reloads the data when an edit is announced, and
 * completion posts its own notification.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Annotations;
using Pelviria.Pro.WPF.Classes;
using Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.Pro.WPF.Views.Finance.Reconciliation;
using Pelviria.Shared;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation
{
    /// <summary>
    /// Acts as its own message bus subscriber, and Update is the callback that the constructor's
    /// subscription leads to.
    /// </summary>
    public class ReconciliationViewModel: ViewModelBase, IMessageBusSubscriber
    {
        
        /// <summary>
        /// The same adapter serves the constructor load, the reload after a confirmed edit, the bus
        /// callback and both save paths.
        /// </summary>
        private readonly IViewModelDataAdapter<ReconciliationViewModel> _viewModelDataAdapter;
        private readonly IMessageBus _messageBus;
        private readonly IViewFactory _viewFactory;

        public bool ReconciliationNotCompleted { get; set; } = true;

        #region Constructor

        /// <summary>
        /// Dependencies are stored before LoadDataFromModel because that call goes through the
        /// adapter field. The title is built after loading so it can use the loaded account name,
        /// date and comments.
        /// </summary>
        public ReconciliationViewModel(int reconciliationId, IViewModelDataAdapter<ReconciliationViewModel> viewModelDataAdapter, 
            IUserNotification userNotification, IMessageBus messageBus, IViewFactory viewFactory, IAttributeValidator attributeValidator) : base(attributeValidator)
        {

            ReconciliationId = reconciliationId;

            _viewModelDataAdapter = viewModelDataAdapter;
            _messageBus = messageBus;
            _viewFactory = viewFactory;
            UserNotification = userNotification;

            LoadDataFromModel();

            SetWindowTitle();

            // Any post of this message name reaches Update, which reloads everything whatever the
            // payload.
            _messageBus.Subscribe("ReconciliationEditedMessage", this);

            HelpButtonUrl = "https://www.pelviria.co.uk/Help/finance_reconciliation";
        }


        public ReconciliationViewModel()
        {

        }

        #endregion

        #region Properties

        /// <summary>
        /// Passed to the edit dialog and posted as text when the reconciliation is completed.
        /// </summary>
        public int ReconciliationId { get; set; }

        private DateTime _statementDate;

        /// <summary>
        /// Date and account name both appear in the window title, so their setters rebuild it. The
        /// equality guard skips both the notification and the rebuild when the value is unchanged.
        /// </summary>
        public DateTime StatementDate
        {
            get => _statementDate;
            set
            {
                if (value.Equals(_statementDate)) return;
                _statementDate = value;
                OnPropertyChanged("StatementDate");
                SetWindowTitle();
            }
        }


        private string _accountName;

        public string AccountName
        {
            get => _accountName;
            set
            {
                if (value == _accountName) return;
                _accountName = value;
                OnPropertyChanged("AccountName");
                SetWindowTitle();
            }
        }

        private decimal _startingBalance;

        /// <summary>
        /// Changing either statement balance recomputes Difference straight away.
        /// </summary>
        public decimal StartingBalance
        {
            get => _startingBalance;
            set
            {
                if (value == _startingBalance) return;
                _startingBalance = value;
                OnPropertyChanged("StartingBalance");
                CalculateDifference();
            }
        }

        private decimal _endingBalance;

        public decimal EndingBalance
        {
            get => _endingBalance;
            set
            {
                if (value == _endingBalance) return;
                _endingBalance = value;
                OnPropertyChanged("EndingBalance");
                CalculateDifference();
            }
        }

        private decimal _reconciledBalance;

        /// <summary>
        /// Derived by CalculateReconciledBalance, so any value set from outside is overwritten the
        /// next time either payment side is recalculated.
        /// </summary>
        public decimal ReconciledBalance
        {
            get => _reconciledBalance;
            set
            {
                if (value == _reconciledBalance) return;
                _reconciledBalance = value;
                OnPropertyChanged("ReconciledBalance");
            }
        }

        private decimal _runningTotal;

        /// <summary>
        /// Starting balance plus both reconciled sums, written by CalculateRunningTotal.
        /// </summary>
        public decimal RunningTotal
        {
            get => _runningTotal;
            set
            {
                if (value == _runningTotal) return;
                _runningTotal = value;
                OnPropertyChanged("RunningTotal");
            }
        }

        private decimal _reconciledMoneyIn;

        /// <summary>
        /// Sum of Amount over the ticked incoming payments, written by CalculateReconciledMoneyIn.
        /// </summary>
        public decimal ReconciledMoneyIn
        {
            get => _reconciledMoneyIn;
            set
            {
                if (value == _reconciledMoneyIn) return;
                _reconciledMoneyIn = value;
                OnPropertyChanged("ReconciledMoneyIn");
            }
        }

        private decimal _reconciledMoneyOut;
        
        public decimal ReconciledMoneyOut
        {
            get => _reconciledMoneyOut;
            set
            {
                if (value == _reconciledMoneyOut) return;
                _reconciledMoneyOut = value;
                OnPropertyChanged("ReconciledMoneyOut");
            }
        }


        private bool _reconcileAllMoneyIn;

        /// <summary>
        /// Pushes the new flag into every incoming payment. Each payment whose flag actually
        /// changes raises PropertyChanged, so a hooked payment triggers one recalculation of the
        /// incoming totals per item. Payments already at the value raise nothing.
        /// </summary>
        public bool ReconcileAllMoneyIn
        {
            get => _reconcileAllMoneyIn;
            set
            {
                if (value == _reconcileAllMoneyIn) return;
                _reconcileAllMoneyIn = value;
                OnPropertyChanged("ReconcileAllMoneyIn");

                foreach (PaymentViewModel paymentViewModel in PaymentsIncomingViewModel)
                {
                    paymentViewModel.Reconciled = value;
                }
            }
        }

        private bool _reconcileAllMoneyOut;

        /// <summary>
        /// Same as ReconcileAllMoneyIn, applied to the outgoing list.
        /// </summary>
        public bool ReconcileAllMoneyOut
        {
            get => _reconcileAllMoneyOut;
            set
            {
                if (value == _reconcileAllMoneyOut) return;
                _reconcileAllMoneyOut = value;
                OnPropertyChanged("ReconcileAllMoneyOut");

                foreach (PaymentViewModel paymentViewModel in PaymentsOutgoingViewModel)
                {
                    paymentViewModel.Reconciled = value;
                }
            }
        }

        private decimal _difference;

        /// <summary>
        /// Zero means the ticked payments account for the whole movement between the statement's
        /// starting and ending balances. CompleteReconciliation shows an extra warning when it is
        /// not zero.
        /// </summary>
        public decimal Difference
        {
            get => _difference;
            set
            {
                if (value == _difference) return;
                _difference = value;
                OnPropertyChanged("Difference");
            }
        }

        private decimal _interestReceived;

        public decimal InterestReceived
        {
            get => _interestReceived;
            set
            {
                if (value == _interestReceived) return;
                _interestReceived = value;
                OnPropertyChanged("InterestReceived");
            }
        }

        private decimal _bankCharges;

        public decimal BankCharges
        {
            get => _bankCharges;
            set
            {
                if (value == _bankCharges) return;
                _bankCharges = value;
                OnPropertyChanged("BankCharges");
            }
        }

        private TrackableObservableCollection<PaymentViewModel> _paymentsIncomingViewModel;

        /// <summary>
        /// The collection must not be null, since CollectionChanged is hooked straight after the
        /// assignment. That handler attaches per-payment listeners for items added later and
        /// recalculates the incoming sums.
        /// </summary>
        public TrackableObservableCollection<PaymentViewModel> PaymentsIncomingViewModel
        {
            get => _paymentsIncomingViewModel;
            set
            {
                if (Equals(value, _paymentsIncomingViewModel)) return;
                _paymentsIncomingViewModel = value;
                OnPropertyChanged("PaymentsIncomingViewModel");

                PaymentsIncomingViewModel.CollectionChanged += PaymentsIncomingViewModelOnCollectionChanged;
            }
        }


        /// <summary>
        /// Keeps the incoming sums in step with the collection: each added payment gets a
        /// PropertyChanged handler, and the sums are recomputed on every collection change.
        /// </summary>
        private void PaymentsIncomingViewModelOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            // NewItems is null for Reset and Remove notifications, so an empty list is used then
            // and only the totals are recalculated.
            foreach (var oo in e.NewItems ?? new List<object>())
            {
                // Only PaymentViewModel items are hooked; anything else in NewItems is skipped.
                if (oo is PaymentViewModel paymentViewModel)
                {
                    paymentViewModel.PropertyChanged += IncomingPaymentOnPropertyChanged;
                }
            }
            CalculateReconciledMoneyIn();
        }


        /// <summary>
        /// Reacts to any property of a hooked payment, not just Reconciled, so an Amount change
        /// also refreshes the totals.
        /// </summary>
        private void IncomingPaymentOnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            CalculateReconciledMoneyIn();
        }


        private TrackableObservableCollection<PaymentViewModel> _paymentsOutgoingViewModel;

        public TrackableObservableCollection<PaymentViewModel> PaymentsOutgoingViewModel
        {
            get => _paymentsOutgoingViewModel;
            set
            {
                if (Equals(value, _paymentsOutgoingViewModel)) return;
                _paymentsOutgoingViewModel = value;
                OnPropertyChanged("PaymentsOutgoingViewModel");

                PaymentsOutgoingViewModel.CollectionChanged += PaymentsOutgoingViewModelOnCollectionChanged;
            }
        }

        /// <summary>
        /// Mirror of the incoming handler for the outgoing list. Removals and resets carry no new
        /// items, so they only recalculate.
        /// </summary>
        private void PaymentsOutgoingViewModelOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            foreach (var oo in e.NewItems ?? new List<object>())
            {
                if (oo is PaymentViewModel paymentViewModel)
                {
                    paymentViewModel.PropertyChanged += OutgoingPaymentOnPropertyChanged;
                }
            }
            CalculateReconciledMoneyOut();
        }

        private void OutgoingPaymentOnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            CalculateReconciledMoneyOut();
        }

        /// <summary>
        /// Set just before the completing save and reset if that save fails. It is separate from
        /// ReconciliationCompleted, which gates the toggle commands and the title.
        /// </summary>
        public bool Completed { get; set; }

        #endregion


        #region Methods

        public override void LoadDataFromModel()
        {
            // Hands this instance to the adapter to load. It is called from the constructor, after
            // a confirmed edit and from the bus callback.
            _viewModelDataAdapter.LoadDataFromModel(this);
        }


        /// <summary>
        /// Loading here is synchronous through LoadDataFromModel, so the async variant completes at
        /// once.
        /// </summary>
        public override Task LoadDataFromModelAsync()
        {
            return Task.CompletedTask;
        }

        /// <summary>
        /// Runs the adapter's synchronous save on a thread pool thread while the wait cursor shows.
        /// The finally block clears the cursor even when the save throws. The exception still
        /// reaches the caller, and both SaveChanges and CompleteReconciliation catch it.
        /// </summary>
        public override async Task SaveDataToModelAsync()
        {
            UseWaitCursor = true;

            try
            {
                await Task.Run(() =>
                {
                    _viewModelDataAdapter.SaveDataToModel(this);
                });
            }
            finally
            {
                UseWaitCursor = false;
            }
        }


        /// <summary>
        /// Sums Amount over the ticked incoming payments, then refreshes the dependent figures. The
        /// difference reads ReconciledBalance, so it has to come after CalculateReconciledBalance.
        /// Example: incoming 250 and 40 with only the first ticked gives 250.
        /// </summary>
        private void CalculateReconciledMoneyIn()
        {
            ReconciledMoneyIn = PaymentsIncomingViewModel.Where(x => x.Reconciled).Sum(x => x.Amount);
            CalculateRunningTotal();
            CalculateReconciledBalance();
            CalculateDifference();
        }

        /// <summary>
        /// Same chain as CalculateReconciledMoneyIn, fed by the outgoing list.
        /// </summary>
        private void CalculateReconciledMoneyOut()
        {
            ReconciledMoneyOut = PaymentsOutgoingViewModel.Where(x => x.Reconciled).Sum(x => x.Amount);
            CalculateRunningTotal();
            CalculateReconciledBalance();
            CalculateDifference();
        }

        /// <summary>
        /// Adds both sums as stored, so the sign of outgoing amounts decides whether they lower the
        /// total. Example: start 1000, in 250, out -50 gives 1200.
        /// </summary>
        private void CalculateRunningTotal()
        {
            RunningTotal = StartingBalance + ReconciledMoneyIn + ReconciledMoneyOut;
        }

        private void CalculateReconciledBalance()
        {
            // Example: in 250 and out -50 give 200.
            ReconciledBalance = ReconciledMoneyIn + ReconciledMoneyOut;
        }


        /// <summary>
        /// Statement movement minus what has been reconciled. Example: start 1000, end 1200 and
        /// reconciled balance 200 give 0. With nothing ticked the same statement gives 200.
        /// </summary>
        private void CalculateDifference()
        {
            Difference = EndingBalance - StartingBalance - ReconciledBalance;
        }

        /// <summary>
        /// Uses the current culture's short date format. A null account name or comment
        /// concatenates as empty text, and the last part follows ReconciliationCompleted, not
        /// Completed.
        /// </summary>
        public override void SetWindowTitle()
        {
            WindowTitle = "Reconciliation - " + AccountName + " Account (" + Comments + ") - Start Date " +
                StatementDate.ToShortDateString() + " - " + (ReconciliationCompleted ? "Completed" : "In Progress");
        }

        #endregion


        #region Property Changed

        private string _comments;

        /// <summary>
        /// Unlike the other setters it has no equality guard, so every assignment raises
        /// PropertyChanged.
        /// </summary>
        public string Comments
        {
            get => _comments;
            set
            {
                _comments = value;
                OnPropertyChanged("Comments");
            }
        }

        /// <summary>
        /// One payment row: the totals filter on Reconciled and add Amount, and the parent view
        /// model listens to its PropertyChanged.
        /// </summary>
        public class PaymentViewModel : INotifyPropertyChanged
        {
            #region Properties

            private int _paymentId;

            public int PaymentId
            {
                get => _paymentId;
                set
                {
                    if (value == _paymentId) return;
                    _paymentId = value;
                    OnPropertyChanged("PaymentId");
                }
            }

            private string _comments;

            public string Comments
            {
                get => _comments;
                set
                {
                    if (value == _comments) return;
                    _comments = value;
                    OnPropertyChanged("Comments");
                }
            }

            private decimal _amount;

            public decimal Amount
            {
                get => _amount;
                set
                {
                    if (value == _amount) return;
                    _amount = value;
                    OnPropertyChanged("Amount");
                }
            }

            private bool _reconciled;

            public bool Reconciled
            {
                get => _reconciled;
                set
                {
                    if (value == _reconciled) return;
                    _reconciled = value;
                    OnPropertyChanged("Reconciled");
                }
            }

            private DateTime _date;

            public DateTime Date
            {
                get => _date;
                set
                {
                    if (value.Equals(_date)) return;
                    _date = value;
                    OnPropertyChanged("Date");
                }
            }

            private string _ourRef;

            public string OurRef
            {
                get => _ourRef;
                set
                {
                    if (value == _ourRef) return;
                    _ourRef = value;
                    OnPropertyChanged("OurRef");
                }
            }

            private string _paymentRef;

            public string PaymentRef
            {
                get => _paymentRef;
                set
                {
                    if (value == _paymentRef) return;
                    _paymentRef = value;
                    OnPropertyChanged("PaymentRef");
                }
            }

            #endregion Properties


            #region PropertyChanged

            public event PropertyChangedEventHandler PropertyChanged;

            #endregion

            #region Methods

            /// <summary>
            /// Callers pass the property name explicitly, so CallerMemberName only fills it when
            /// omitted. The null-conditional invoke skips the call when nothing is subscribed.
            /// </summary>
            [NotifyPropertyChangedInvocator]
            protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
            }

            #endregion
        }


        private PaymentViewModel _selectedIncomingPayment;
        /// <summary>
        /// The row the incoming toggle command acts on; while it is null that command is disabled.
        /// </summary>
        public PaymentViewModel SelectedIncomingPayment
        {
            get => _selectedIncomingPayment;
            set
            {
                if (Equals(value, _selectedIncomingPayment)) return;
                _selectedIncomingPayment = value;
                OnPropertyChanged("SelectedIncomingPayment");
            }
        }

        private PaymentViewModel _selectedOutgoingPayment;

        public PaymentViewModel SelectedOutgoingPayment
        {
            get => _selectedOutgoingPayment;
            set
            {
                if (Equals(value, _selectedOutgoingPayment)) return;
                _selectedOutgoingPayment = value;
                OnPropertyChanged("SelectedOutgoingPayment");
            }
        }

        /// <summary>
        /// When true, both toggle commands are disabled and the title shows Completed. This view
        /// model only reads it.
        /// </summary>
        public bool ReconciliationCompleted { get; set; }

        #endregion


        #region Commands

        private RelayCommand _toggleIncomingReconciledReconciledStateCommand;
        /// <summary>
        /// Created on first access and cached, so every binding gets the same command instance.
        /// </summary>
        public ICommand ToggleIncomingReconciledStateCommand
        {
            get => _toggleIncomingReconciledReconciledStateCommand ??
                    (_toggleIncomingReconciledReconciledStateCommand = new RelayCommand(ToggleIncomingReconciledReconciledState, ToggleIncomingReconciledStateIsEnabled));
        }

        private void ToggleIncomingReconciledReconciledState()
        {
            // Relies on the enabled check having rejected a null selection. Flipping Reconciled
            // raises the payment's PropertyChanged, which recalculates the incoming totals.
            SelectedIncomingPayment.Reconciled = !SelectedIncomingPayment.Reconciled;
        }


        /// <summary>
        /// Disabled when no row is selected or once the reconciliation is completed.
        /// </summary>
        private bool ToggleIncomingReconciledStateIsEnabled()
        {
            if (SelectedIncomingPayment == null) return false;
            if (ReconciliationCompleted) return false;
            return true;
        }



        private RelayCommand _toggleOutgoingReconciledStateCommand;

        public ICommand ToggleOutgoingReconciledStateCommand
        {
            get => _toggleOutgoingReconciledStateCommand ??
                   (_toggleOutgoingReconciledStateCommand =
                       new RelayCommand(ToggleOutgoingReconciledState, ToggleOutgoingReconciledStateIsEnabled));
        }

        private void ToggleOutgoingReconciledState()
        {
            // Like the incoming toggle, this relies on the enabled check below for a non-null
            // selection and triggers the outgoing recalculation.
            SelectedOutgoingPayment.Reconciled = !SelectedOutgoingPayment.Reconciled;
        }


        private bool ToggleOutgoingReconciledStateIsEnabled()
        {
            if (SelectedOutgoingPayment == null) return false;
            if (ReconciliationCompleted) return false;
            return true;
        }

        private RelayCommand _saveChangesCommand;

        public ICommand SaveChangesCommand
        {
            get => _saveChangesCommand ?? (_saveChangesCommand = new RelayCommand(SaveChanges, () => true));
        }

        /// <summary>
        /// A command callback, hence async void. The catch keeps a failed save from escaping the
        /// handler and shows a message instead. Declining the prompt does nothing.
        /// </summary>
        private async void SaveChanges()
        {
            var result = UserNotification.AskUserConfirmation("Save Changes?",
                "Are you sure you want to save changes to this reconciliation?");

            if (result)
            {
                try
                {
                    await SaveDataToModelAsync();
                }
                catch (Exception)
                {
                    UserNotification.PresentErrorMessageToUser("Save Changes", "The changes to this reconciliation could not be saved.");
                }
            }
        }


        private RelayCommand _editReconciliationCommand;

        public ICommand EditReconciliationCommand
        {
            get => _editReconciliationCommand ?? (_editReconciliationCommand= new RelayCommand(EditReconciliation, () => true));
        }


        /// <summary>
        /// Refuses to open the edit dialog while either payment list reports unsaved changes. A
        /// dialog result of true reloads the data, while false or null, through GetValueOrDefault,
        /// leaves it untouched.
        /// </summary>
        private void EditReconciliation()
        {
            if (PaymentsIncomingViewModel.IsChanged || PaymentsOutgoingViewModel.IsChanged)
            {
                UserNotification.PresentErrorMessageToUser("Save Changes", "You need to save changes to this reconciliation before you can edit it.");
                return;
            }

            var reconciliationEditDialog = _viewFactory.CreateReconciliationNewEditView(ReconciliationId);
            var result = reconciliationEditDialog.ShowDialog();

            if (result.GetValueOrDefault())
            {
                LoadDataFromModel();
            }
        }


        private RelayCommand _completeReconciliationCommand;

        public ICommand CompleteReconciliationCommand
        {
            get => _completeReconciliationCommand ?? (_completeReconciliationCommand = new RelayCommand(CompleteReconciliation, () => true));
        }

        /// <summary>
        /// Asks for confirmation in every case, adding a warning when Difference is not zero.
        /// Declining either prompt returns before any state changes.
        /// </summary>
        private async void CompleteReconciliation()
        {
            if (Difference != 0.00m)
            {
                var result = UserNotification.AskUserConfirmation("Reconciliation Difference",
                    "There is still a difference between the amount you have reconciled and the amount on the statement." + System.Environment.NewLine + System.Environment.NewLine +
                    "Are you sure you want to complete this reconciliation?" + System.Environment.NewLine + System.Environment.NewLine +
                    "Once you complete a reconciliation it will become read only and can no longer be edited.");

                if (!result) return;

            }
            else
            {
                var result = UserNotification.AskUserConfirmation("Complete Reconciliation?",
                    "Are you sure you want to complete this reconciliation?" + System.Environment.NewLine + System.Environment.NewLine +
                    "Once you complete a reconciliation it will become read only and can no longer be edited.");

                if (!result) return;

            }

            // Set before saving so the save carries the completed state. It is reset if the save
            // throws, so the flag does not claim a completion that was not stored.
            Completed = true;


            try
            {
                await SaveDataToModelAsync();
            }
            catch (Exception)
            {
                Completed = false;
                UserNotification.PresentErrorMessageToUser("Complete Reconciliation", "This reconciliation could not be saved.");
                return;
            }

            // Posted only after a successful save, with the id as text, and followed by
            // DialogResult true.
            _messageBus.PostNotification("ReconciliationCompleteMessage", ReconciliationId.ToString());

            DialogResult = true;
        }
        #endregion Commands

        /// <summary>
        /// The message name and parameter are ignored; any delivered notification reloads the whole
        /// reconciliation.
        /// </summary>
        public void Update(string message, object parm)
        {
            LoadDataFromModel();
        }

        /// <summary>
        /// Cancelling goes ahead at once when neither list has changes; otherwise it goes ahead
        /// only when the user confirms discarding them.
        /// </summary>
        protected override bool CanCancel()
        {
            if (PaymentsIncomingViewModel.IsChanged || PaymentsOutgoingViewModel.IsChanged)
            {
                var result = UserNotification.AskUserConfirmation("Cancel Reconciliation",
                    "You have unsaved changes." + System.Environment.NewLine + System.Environment.NewLine +
                    "Are you sure you want to cancel this reconciliation?");

                if (!result) return false;

            }

            return true;
        }
    }

}
