/*
 * Backs the account edit window. The constructor stores the adapter and the two pickers, and the
 * adapter then fills the lookup dictionaries and, for an existing account, the field values; the
 * window title is set after that. Validated setters check each incoming value through
 * AttributeValidator, then store it and raise change notification. Picking a customer or supplier
 * through a command sets the id, and the id setter asks the adapter for the display name. Saving
 * hands the whole view model to the adapter on a worker thread, so every field must hold its final
 * value before SaveDataToModelAsync is called.
 */
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.Pro.WPF.Classes.Customers;
using Pelviria.Pro.WPF.Classes.Suppliers;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Finance.Accounts
{
    public class AccountDetailsViewModel : ViewModelBase
    {
        private readonly IAccountDetailsViewModelDataAdapter<AccountDetailsViewModel> _viewModelDataAdapter;
        private readonly ICustomerIdGetter _customerIdGetter;
        private readonly ISupplierIdGetter _supplierIdGetter;
        private int _selectedTabIndex;
        private string _accountName;
        private int? _selectedAccountTypeId;
        private string _openingBalance;
        private int? _customerNo;
        private int? _supplierId;
        /// <summary>
        /// Placeholder shown until CustomerNo changes; from then on the CustomerNo setter replaces
        /// it with whatever the adapter returns.
        /// </summary>
        private string _customerName = "<Select Customer>";
        private string _supplierName = "<Select Supplier>";
        private int? _interestProductTaxId;
        private int? _feesProductTaxId;
        /// <summary>
        /// Help targets chosen by SelectedTabIndex: tab 0 gets the accounts page and any other tab
        /// gets the reconciliation section.
        /// </summary>
        private static readonly string AccountsTabHelpUrl = "https://www.help-pages.example/Help/finance_accounts";
        private static readonly string ReconciliationTabHelpUrl = "https://www.help-pages.example/Help/finance_accounts#reconciliationtab";
        private RelayCommand _getCustomerIdCommand;
        private RelayCommand _getSupplierIdCommand;

        public AccountDetailsViewModel(int accountId, IAccountDetailsViewModelDataAdapter<AccountDetailsViewModel> viewModelDataAdapter,
            IUserNotification userNotification, ICustomerIdGetter customerIdGetter, ISupplierIdGetter supplierIdGetter, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            _customerIdGetter = customerIdGetter;
            _supplierIdGetter = supplierIdGetter;
            UserNotification = userNotification;
            // AccountId is assigned before LoadDataFromModel and SetWindowTitle because both read
            // it, and the adapter uses it to decide whether to load a stored record.
            AccountId = accountId;
            LoadDataFromModel();
            SetWindowTitle();
        }

        /// <summary>
        /// Leaves the adapter and both getters null, so LoadDataFromModel, the picker commands and
        /// the CustomerNo and SupplierId setters cannot be used on an instance made this way.
        /// </summary>
        public AccountDetailsViewModel()
        {

        }

        public int AccountId { get; }

        public int SelectedTabIndex
        {
            get { return _selectedTabIndex; }
            set
            {
                if (_selectedTabIndex == value) return;
                _selectedTabIndex = value;
                OnPropertyChanged("SelectedTabIndex");
                // Any index other than 0 maps to the reconciliation help, so 1 and 2 both give
                // ReconciliationTabHelpUrl.
                HelpButtonUrl = value == 0 ? AccountsTabHelpUrl : ReconciliationTabHelpUrl;
            }
        }

        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Account Name")]
        public string AccountName
        {
            get { return _accountName; }
            set
            {
                if (_accountName == value) return;
                // Validation sees the incoming value before it is stored, so the errors reported
                // match what the user just entered.
                AttributeValidator.ValidateProperty(this, "AccountName", value, IsInDesignMode);
                _accountName = value;
                OnPropertyChanged("AccountName");
            }
        }

        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Account Type")]
        public int? SelectedAccountTypeId
        {
            get { return _selectedAccountTypeId; }
            set
            {
                if (_selectedAccountTypeId == value) return;
                AttributeValidator.ValidateProperty(this, "SelectedAccountTypeId", value, IsInDesignMode);
                _selectedAccountTypeId = value;
                OnPropertyChanged("SelectedAccountTypeId");
            }
        }

        public Dictionary<int, string> AccountTypes { get; set; }

        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Opening Balance")]
        [RegularExpression(@"-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string OpeningBalance
        {
            get { return _openingBalance; }
            set
            {
                if (_openingBalance == value) return;
                AttributeValidator.ValidateProperty(this, "OpeningBalance", value, IsInDesignMode);
                _openingBalance = value;
                OnPropertyChanged("OpeningBalance");
            }
        }

        public string CustomerName
        {
            get { return _customerName; }
            set
            {
                if (value == _customerName) return;
                _customerName = value;
                OnPropertyChanged("CustomerName");
            }
        }

        public int? CustomerNo
        {
            get { return _customerNo; }
            set
            {
                if (value == _customerNo) return;
                _customerNo = value;
                // The name is refreshed on every change. A null number is passed as 0, so clearing
                // the customer shows whatever the adapter returns for 0, not the placeholder.
                CustomerName = _viewModelDataAdapter.GetFormattedCustomerName(CustomerNo ?? 0);
                OnPropertyChanged("CustomerNo");
            }
        }

        public string SupplierName
        {
            get { return _supplierName; }
            set
            {
                if (value == _supplierName) return;
                _supplierName = value;
                OnPropertyChanged("SupplierName");
            }
        }

        public int? SupplierId
        {
            get { return _supplierId; }
            set
            {
                if (value == _supplierId) return;
                _supplierId = value;
                // Same pattern as CustomerNo: a null id is looked up as 0, and the name is updated
                // before the id's own notification is raised.
                SupplierName = _viewModelDataAdapter.GetSupplierName(SupplierId ?? 0);
                OnPropertyChanged("SupplierId");
            }
        }

        public Dictionary<int, string> TaxRates { get; set; }

        /// <summary>
        /// RequiredIfNotNull is given CustomerNo, which ties this rate to the chosen interest
        /// customer.
        /// </summary>
        [RequiredIfNotNull("CustomerNo", ErrorMessage = "{0} is required.")]
        [Display(Name = "VAT Rate for Interest Earned")]
        public int? InterestProductTaxId
        {
            get { return _interestProductTaxId; }
            set
            {
                if (_interestProductTaxId == value) return;
                AttributeValidator.ValidateProperty(this, "InterestProductTaxId", value, IsInDesignMode);
                _interestProductTaxId = value;
                OnPropertyChanged("InterestProductTaxId");
            }
        }

        [RequiredIfNotNull("SupplierId", ErrorMessage = "{0} is required.")]
        [Display(Name = "VAT Rate for Account Fees")]
        public int? FeesProductTaxId
        {
            get { return _feesProductTaxId; }
            set
            {
                if (_feesProductTaxId == value) return;
                AttributeValidator.ValidateProperty(this, "FeesProductTaxId", value, IsInDesignMode);
                _feesProductTaxId = value;
                OnPropertyChanged("FeesProductTaxId");
            }
        }

        /// <summary>
        /// Synchronous and called from the constructor, so the lookups and record values are
        /// already in place before the window binds to them.
        /// </summary>
        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override Task LoadDataFromModelAsync()
        {
            throw new System.NotImplementedException();
        }

        /// <summary>
        /// Runs the adapter's save on a thread-pool thread, so the adapter reads the view model's
        /// properties from that thread.
        /// </summary>
        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }

        /// <summary>
        /// Built on first access and then cached; the can-execute delegate always returns true, so
        /// the command is always enabled.
        /// </summary>
        public ICommand GetCustomerIdCommand => _getCustomerIdCommand ?? (
            _getCustomerIdCommand = new RelayCommand(GetCustomerId, () =>
            {
                return true;
            }));
        private void GetCustomerId()
        {
            var customerNo = _customerIdGetter.GetCustomerNo();
            // A null result leaves the current customer and name unchanged.
            if (!customerNo.HasValue)
                return;
            CustomerNo = customerNo.Value;
        }


        public ICommand GetSupplierIdCommand => _getSupplierIdCommand ?? (
            _getSupplierIdCommand = new RelayCommand(GetSupplierId, () =>
            {
                return true;
            }));

        private void GetSupplierId()
        {
            var supplierId = _supplierIdGetter.GetSupplierId();
            if (!supplierId.HasValue)
                return;
            SupplierId = supplierId.Value;
        }

        public override void SetWindowTitle()
        {
            // AccountId 0 marks a new record, which is the same test the adapter uses to skip
            // loading.
            WindowTitle = AccountId == 0 ? "New Account" : "Edit Account";
        }
    }
}
