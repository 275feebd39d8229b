/*
 * Holds the fields of the add/edit reconciliation form, which are checked by data-annotation
 * attributes and by ManualValidation, and hands loading and saving to a data adapter. The
 * constructor sets the id, loads through the adapter (which also decides IsEditing), then applies
 * any account id the caller passed. Amounts are kept as text, and the Interest and BankFees
 * setters, along with their date setters, raise change flags. The adapter reads these flags when
 * saving to decide whether to update existing interest and fee payments, and resets them after
 * each load and save. ManualValidation parses the amounts, checks account settings and duplicates,
 * and bounds each amount before a save goes ahead.
 */
#region

using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Threading.Tasks;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation.Interfaces;
using Pelviria.WPF.Framework;
using Pelviria.WPF.Framework.ViewModels;
using IXTETOR.DAL;
using Pelviria.Pro.WPF.Views.Finance.Reconciliation;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;

#endregion

namespace Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation
{
    public class ReconciliationNewEditViewModel : ViewModelBase
    {
        /// <summary>
        /// Performs every database read and write for this form, and also answers the account and
        /// duplicate queries that ManualValidation makes.
        /// </summary>
        private readonly IReconciliationNewEditViewModelDataAdapter<ReconciliationNewEditViewModel> _viewModelDataAdapter;
        private readonly IMessageBus _messageBus;
        private readonly IViewFactory _viewFactory;
        private int? _accountId;
        private DateTime? _statementDate;
        private string _comments;
        private string _startingBalance;
        private string _endingBalance;
        /// <summary>
        /// Interest and bank fees start as "0.00", so a new form passes the required and parse
        /// checks without the user typing these two amounts.
        /// </summary>
        private string _interest = "0.00";
        private DateTime? _interestDate;
        private string _bankFees = "0.00";
        private DateTime? _bankFeesDate;
        private bool _isNotEditing;
        /// <summary>
        /// Starts as true, but the adapter sets it during LoadDataFromModel: true when a stored
        /// reconciliation is loaded, false for a new one.
        /// </summary>
        private bool _isEditing = true;

        public ReconciliationNewEditViewModel(int reconciliationId, int? accountId,
            IReconciliationNewEditViewModelDataAdapter<ReconciliationNewEditViewModel> viewModelDataAdapter,
            IUserNotification userNotification,
            IMessageBus messageBus,
            IViewFactory viewFactory, IAttributeValidator attributeValidator)
            : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            _messageBus = messageBus;
            _viewFactory = viewFactory;
            UserNotification = userNotification;
            // Must be set before loading, because the adapter reads ReconciliationId to choose
            // between loading a stored record and treating the form as new.
            ReconciliationId = reconciliationId;
            LoadDataFromModel();
            // Applied after loading, so an account id the caller passes replaces whatever the
            // stored record held. A null leaves the loaded or empty value in place.
            if (accountId != null)
            {
                AccountId = accountId;
            }
            // Called after loading so the title reflects the ReconciliationId the form was opened
            // with.
            SetWindowTitle();
            HelpButtonUrl = @"https://help.example/Help/finance_add_edit_a_reconciliation";
        }

        public ReconciliationNewEditViewModel() { }

        public int ReconciliationId { get; set; }

        public Dictionary<int, string> Accounts { get; set; }

        [Required(ErrorMessage = "Please select an account.")]
        public int? AccountId
        {
            get { return _accountId; }
            set
            {
                // Returning early on an unchanged value skips both validation and the change
                // notification. This same guard appears in every setter below.
                if (value == _accountId)
                {
                    return;
                }
                AttributeValidator.ValidateProperty(this, "AccountId", value, IsInDesignMode);
                _accountId = value;
                OnPropertyChanged("AccountId");
            }
        }

        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Statement Date")]
        public DateTime? StatementDate
        {
            get { return _statementDate; }
            set
            {
                // Equals on a nullable DateTime also handles a null value, so clearing an already
                // empty date does nothing.
                if (value.Equals(_statementDate))
                {
                    return;
                }
                AttributeValidator.ValidateProperty(this, "StatementDate", value, IsInDesignMode);
                _statementDate = value;
                OnPropertyChanged("StatementDate");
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
                OnPropertyChanged("Comments");
            }
        }

        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Starting Balance")]
        [RegularExpression(@"-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string StartingBalance
        {
            get { return _startingBalance; }
            set
            {
                if (value == _startingBalance)
                {
                    return;
                }
                AttributeValidator.ValidateProperty(this, "StartingBalance", value, IsInDesignMode);
                _startingBalance = value;
                OnPropertyChanged("StartingBalance");
            }
        }

        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Ending Balance")]
        [RegularExpression(@"-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string EndingBalance
        {
            get { return _endingBalance; }
            set
            {
                if (value == _endingBalance)
                {
                    return;
                }
                AttributeValidator.ValidateProperty(this, "EndingBalance", value, IsInDesignMode);
                _endingBalance = value;
                OnPropertyChanged("EndingBalance");
            }
        }

        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Interest Received")]
        [RegularExpression(@"-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string Interest
        {
            get { return _interest; }
            set
            {
                if (value == _interest)
                {
                    return;
                }
                AttributeValidator.ValidateProperty(this, "Interest", value, IsInDesignMode);
                _interest = value;
                OnPropertyChanged("Interest");
                // The flag is set on any real change, including values the adapter assigns while
                // loading; the adapter clears it at the end of LoadRecordData and SaveDataToModel.
                InterestAmountChanged = true;
            }
        }

        [RequiredIfNotZero("Interest", ErrorMessage = "{0} is required.")]
        [Display(Name = "Interest Received Date")]
        public DateTime? InterestDate
        {
            get { return _interestDate; }
            set
            {
                if (value.Equals(_interestDate))
                {
                    return;
                }
                AttributeValidator.ValidateProperty(this, "InterestDate", value, IsInDesignMode);
                _interestDate = value;
                OnPropertyChanged("InterestDate");
                // Read by the adapter's save, together with InterestAmountChanged, to decide
                // whether an existing interest payment is updated.
                InterestDateChanged = true;
            }
        }

        [Required(ErrorMessage = "{0} are required.")]
        [Display(Name = "Bank Fees")]
        [RegularExpression(@"-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string BankFees
        {
            get { return _bankFees; }
            set
            {
                if (value == _bankFees)
                {
                    return;
                }
                AttributeValidator.ValidateProperty(this, "BankFees", value, IsInDesignMode);
                _bankFees = value;
                OnPropertyChanged("BankFees");
                // Tells the adapter's save that an existing bank-fees payment needs updating.
                FeesAmountChanged = true;
            }
        }

        [RequiredIfNotZero("BankFees", ErrorMessage = "{0} is required.")]
        [Display(Name = "Bank Fees Date")]
        public DateTime? BankFeesDate
        {
            get { return _bankFeesDate; }
            set
            {
                if (value.Equals(_bankFeesDate))
                {
                    return;
                }
                AttributeValidator.ValidateProperty(this, "BankFeesDate", value, IsInDesignMode);
                _bankFeesDate = value;
                OnPropertyChanged("BankFeesDate");
                FeesDateChanged = true;
            }
        }

        /// <summary>
        /// Null means no interest payment is linked yet, so the adapter's save creates one and
        /// stores the returned id here.
        /// </summary>
        public int? InterestPaymentId { get; set; }
        
        public int? BankFeesPaymentId { get; set; }

        public bool IsEditing
        {
            get { return _isEditing; }
            set
            {
                if (value == _isEditing)
                {
                    return;
                }
                _isEditing = value;
                OnPropertyChanged("IsEditing");
                // Keeps IsNotEditing as the opposite of IsEditing. Setting IsNotEditing on its own
                // does not update IsEditing.
                IsNotEditing = !IsEditing;
            }
        }

        public bool IsNotEditing
        {
            get { return _isNotEditing; }
            set
            {
                if (value == _isNotEditing)
                {
                    return;
                }
                _isNotEditing = value;
                OnPropertyChanged("IsNotEditing");
            }
        }

        #region Flags for dynamic view changes (not saved to db)

        public bool InterestAmountChanged { get; set; }
        public bool InterestDateChanged { get; set; }
        public bool FeesAmountChanged { get; set; }
        public bool FeesDateChanged { get; set; }

        #endregion

        #region Loaded from database (and for some not used)
        /// <summary>
        /// Copied from the stored record on load and written back unchanged on save; this form
        /// never sets it.
        /// </summary>
        public bool? ReconciliationComplete { get; set; }
        /// <summary>
        /// Filled by ManualValidation when interest or fees are non-zero. ManualValidation only
        /// checks whether this value is present.
        /// </summary>
        public int? AccountInterestOrderCustomerNo { get; set; }
        public int? AccountFeesPurchaseSupplierId { get; set; }

        #endregion

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
            // Runs the adapter's save on a thread-pool thread; that save writes ReconciliationId
            // and the payment ids back onto this object.
            await Task.Run(() => _viewModelDataAdapter.SaveDataToModel(this));
        }

        public override void SetWindowTitle()
        {
            WindowTitle = ReconciliationId == 0 ? "New Reconciliation" : "Edit Reconciliation";
        }

        public override bool ManualValidation()
        {
            // The parse checks come first, so the Convert.ToDecimal calls below cannot fail on
            // text.
            if (!IsDecimal(StartingBalance) || !IsDecimal(EndingBalance) || !IsDecimal(Interest) || !IsDecimal(BankFees))
            {
                UserNotification.PresentErrorMessageToUser("Invalid Value", "Please enter valid numbers for the balances, interest and bank fees.");
                return false;
            }
            // The account must have both the interest customer and the fees supplier set, even if
            // only one of the two amounts is non-zero. For example, Interest "0.00" with BankFees
            // "12.50" still needs both.
            if (Convert.ToDecimal(Interest) != 0.0m ||
                Convert.ToDecimal(BankFees) != 0.0m)
            {
                // With no account chosen, GetValueOrDefault passes account id 0.
                AccountInterestOrderCustomerNo = _viewModelDataAdapter.AccountInterestOrderCustomerNo(AccountId.GetValueOrDefault());
                AccountFeesPurchaseSupplierId = _viewModelDataAdapter.AccountFeesPurchaseSupplierId(AccountId.GetValueOrDefault());

                if (!AccountInterestOrderCustomerNo.HasValue || !AccountFeesPurchaseSupplierId.HasValue)
                {
                    IAccountCustomerSupplierWarning accountCustomerSupplierWarning = _viewFactory.CreateAccountCustomerSupplierNotSetWarningView();
                    accountCustomerSupplierWarning.ShowDialog();
                    return false;
                }
            }

            // The duplicate check applies only to a new reconciliation; an edited one is expected
            // to be in progress itself.
            if (_viewModelDataAdapter.InProgressReconciliationExists(AccountId.GetValueOrDefault()) && IsEditing == false)
            {
                UserNotification.PresentErrorMessageToUser("Duplicate Reconciliation", "There is already an in progress reconciliation for this account.");
                return false;
            }

            // Each amount is bounded by its absolute value, so 999,999,999,999 and
            // -999,999,999,999 pass, while 1,000,000,000,000 is rejected.
            if (Math.Abs(Convert.ToDecimal(StartingBalance)) > 999999999999)
            {
                UserNotification.PresentErrorMessageToUser("Value Too Large", "Starting Balance must be between -999,999,999,999 and 999,999,999,999");
                return false;
            }
            
            if (Math.Abs(Convert.ToDecimal(EndingBalance)) > 999999999999)
            {
                UserNotification.PresentErrorMessageToUser("Value Too Large", "Ending Balance must be between -999,999,999,999 and 999,999,999,999");
                return false;
            }

            if (Math.Abs(Convert.ToDecimal(Interest)) > 999999999999)
            {
                UserNotification.PresentErrorMessageToUser("Value Too Large", "Interest must be between -999,999,999,999 and 999,999,999,999");
                return false;
            }

            if (Math.Abs(Convert.ToDecimal(BankFees)) > 999999999999)
            {
                UserNotification.PresentErrorMessageToUser("Value Too Large", "Bank Fees must be between -999,999,999,999 and 999,999,999,999");
                return false;
            }
            return true;
        }

        private static bool IsDecimal(string value)
        {
            decimal parsed;
            // A null value counts as valid here; the Required attributes deal with missing values,
            // and Convert.ToDecimal turns null into 0. decimal.TryParse uses the current culture
            // and accepts group separators, so "1,234.50" passes.
            return value == null || decimal.TryParse(value, out parsed);
        }

        protected override void OnDataSaved()
        {
            // Posts the ReconciliationId as a string; after a save of a new record this is the id
            // returned by AddOrUpdate.
            _messageBus.PostNotification("ReconciliationEditedMessage", ReconciliationId.ToString());
        }
    }
}
