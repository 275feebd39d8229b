/*
 * Backs an editor dialog that splits an order's net, VAT and gross totals across a list of
 * instalments and checks that the parts add up. The constructor derives a VAT proportion from the
 * totals before asking the data adapter to load, so instalment setters that run during loading can
 * already use it. Changes to the list, and to instalments subscribed through its events, rerun
 * CalculateDifferences, which keeps three difference properties and a red or green brush current.
 * The nested Instalment class keeps its own net, VAT and gross in step through its setters. It
 * also offers commands to set amounts by percentage, absorb the net balance or shift gross values
 * by a cent to clear rounding differences. Parent commands add or remove the final instalment or
 * mark the plan for deletion, and ManualValidation and CanCancel gate saving and closing.
 */
using System;
using System.Collections.Specialized;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows.Input;
using System.Windows.Media;
using Pelviria.Pro.WPF.Annotations;
using Pelviria.Pro.WPF.Classes;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Finance.PaymentPlans
{
    /// <summary>
    /// Holds the order totals and the instalments, and works out how far the instalment sums are
    /// from the totals.
    /// </summary>
    public class PaymentPlanViewModel : ViewModelBase
    {
        /// <summary>
        /// Loads and saves this view model; the parameterless constructor leaves it unset.
        /// </summary>
        private readonly IPaymentPlanViewModelDataAdapter<PaymentPlanViewModel> _viewModelDataAdapter;
        private decimal _netTotal;
        private decimal _vatTotal;
        private decimal _grossTotal;
        private decimal _netDifference;
        private decimal _vatDifference;
        private decimal _grossDifference;
        /// <summary>
        /// Instalments are tracked, so CanCancel can ask whether anything in the list was changed.
        /// </summary>
        private TrackableObservableCollection<Instalment> _instalments;
        /// <summary>
        /// Dark green when all three differences round to zero at two decimals, red otherwise.
        /// </summary>
        private Brush _differenceColour;
        private RelayCommand _addInstalmentCommand;
        private RelayCommand _removeInstalmentCommand;
        private RelayCommand _deletePaymentPlanCommand;

        public PaymentPlanViewModel(
            int paymentPlanId, 
            int orderOrPurchaseNumber,
            decimal netTotal,
            decimal vatTotal, 
            decimal grossTotal, 
            bool isVatRegistered,
            IPaymentPlanViewModelDataAdapter<PaymentPlanViewModel> viewModelDataAdapter,
            IUserNotification userNotification,
            IAttributeValidator attributeValidator)
            : base(attributeValidator)
        {
            UserNotification = userNotification;
            _viewModelDataAdapter = viewModelDataAdapter;
            PaymentPlanId = paymentPlanId;
            OrderOrPurchaseNumber = orderOrPurchaseNumber;
            IsVatRegistered = isVatRegistered;
            // Must run before LoadDataFromModel, because the Net and Gross setters of loaded
            // instalments read VatProportion. The second argument passed is the gross total, so
            // the proportion is gross over net minus one.
            CalculateVatProportion(netTotal, grossTotal);
            // The totals are set before loading because assigning Instalments runs
            // CalculateDifferences, which subtracts from them.
            NetTotal = netTotal;
            VatTotal = vatTotal;
            GrossTotal = grossTotal;
            
            LoadDataFromModel();
            SetWindowTitle();
            HelpButtonUrl = "https://help.vendor.example/Help/finance_payment_plans_payment_plan_editor";
        }

        /// <summary>
        /// Leaves the adapter, totals and Instalments unset, so the loading, saving and calculating
        /// members cannot run on an instance built this way.
        /// </summary>
        public PaymentPlanViewModel()
        {
        }

        public int PaymentPlanId { get; set; }

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        /// <summary>
        /// Does the load synchronously on the calling thread and then returns an already completed
        /// task.
        /// </summary>
        public override Task LoadDataFromModelAsync()
        {
            LoadDataFromModel();
            return Task.CompletedTask;
        }

        /// <summary>
        /// Example: net 100 and gross 120 give 120 / 100 - 1 = 0.2. A net of zero makes the decimal
        /// division throw DivideByZeroException.
        /// </summary>
        private void CalculateVatProportion(decimal net, decimal vat)
        {
            VatProportion = (vat / net) - 1;
        }

        public bool IsVatRegistered { get; set; }

        /// <summary>
        /// Fraction of net that is VAT, used by Instalment to convert between net and gross.
        /// </summary>
        public decimal VatProportion { get; set; }

        /// <summary>
        /// This setter and the five that follow raise PropertyChanged only when the value actually
        /// changes.
        /// </summary>
        public decimal NetTotal
        {
            get => _netTotal;
            set
            {
                if (value == _netTotal) { return; }
                _netTotal = value;
                OnPropertyChanged("NetTotal");
            }
        }

        public decimal VatTotal
        {
            get => _vatTotal;
            set
            {
                if (value == _vatTotal) { return; }
                _vatTotal = value;
                OnPropertyChanged("VatTotal");
            }
        }

        public decimal GrossTotal
        {
            get => _grossTotal;
            set
            {
                if (value == _grossTotal) { return; }
                _grossTotal = value;
                OnPropertyChanged("GrossTotal");
            }
        }

        public decimal NetDifference
        {
            get => _netDifference;
            set
            {
                if (value == _netDifference) { return; }
                _netDifference = value;
                OnPropertyChanged("NetDifference");
            }
        }

        public decimal VatDifference
        {
            get => _vatDifference;
            set
            {
                if (value == _vatDifference) { return; }
                _vatDifference = value;
                OnPropertyChanged("VatDifference");
            }
        }

        public decimal GrossDifference
        {
            get => _grossDifference;
            set
            {
                if (value == _grossDifference) { return; }
                _grossDifference = value;
                OnPropertyChanged("GrossDifference");
            }
        }
        
        /// <summary>
        /// Replacing the collection hooks its CollectionChanged event and recalculates the
        /// differences at once. Handlers on the previous collection are left in place.
        /// </summary>
        public TrackableObservableCollection<Instalment> Instalments
        {
            get => _instalments;
            set
            {
                if (Equals(value, _instalments))
                {
                    return;
                }

                _instalments = value;
                OnPropertyChanged("Instalments");
                // Added items get their PropertyChanged handler inside
                // InstalmentsOnCollectionChanged.
                Instalments.CollectionChanged += InstalmentsOnCollectionChanged;

                CalculateDifferences();
            }
        }

        /// <summary>
        /// Subscribes each newly added instalment, so later edits to its amounts also trigger a
        /// recalculation. Removals fall through to the recalculation only.
        /// </summary>
        private void InstalmentsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if(e.NewItems != null)
            {
                foreach(var item in e.NewItems)
                {
                    if(item is INotifyPropertyChanged newItem)
                    {
                        newItem.PropertyChanged += InstalmentOnPropertyChanged;
                    }
                }
            }

            CalculateDifferences();
        }

        private void InstalmentOnPropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            CalculateDifferences();
        }

        public Brush DifferenceColour
        {
            get => _differenceColour;
            set
            {
                if (Equals(value, _differenceColour)) { return; }

                _differenceColour = value;
                OnPropertyChanged("DifferenceColour");
            }
        }

        /// <summary>
        /// Sums the instalments and subtracts each sum from the matching order total, so a positive
        /// difference means the instalments fall short. Example: a net total of 100 split as 33.33
        /// three times sums to 99.99, which gives a NetDifference of 0.01 and a red brush. With no
        /// instalments, each difference equals its total.
        /// </summary>
        public void CalculateDifferences()
        {
            // Zeroing first means a difference raises PropertyChanged again even when its
            // recalculated value matches the old non-zero one.
            NetDifference = 0;
            VatDifference = 0;
            GrossDifference = 0;

            var inNetTotal = new decimal(0.0);
            var vatTotal = new decimal(0.0);
            var grossTotal = new decimal(0.0);

            foreach(var instalment in Instalments)
            {
                // Net and Gross are held as text and parsed here in the current culture; a null
                // text counts as zero.
                inNetTotal += Convert.ToDecimal(instalment.Net);
                vatTotal += instalment.Vat;
                grossTotal += Convert.ToDecimal(instalment.Gross);
            }

            NetDifference = NetTotal - inNetTotal;
            VatDifference = VatTotal - vatTotal;
            GrossDifference = GrossTotal - grossTotal;

            // Rounding to two decimals lets sub-cent remainders, such as a VAT of 6.666, count as
            // balanced. ManualValidation and HasVatRoundingError apply the same test.
            if(Math.Round(NetDifference, 2) == 0 &&
               Math.Round(VatDifference, 2) == 0 &&
               Math.Round(GrossDifference, 2) == 0)
            {
                DifferenceColour = Brushes.DarkGreen;
                return;
            }

            DifferenceColour = Brushes.Red;
        }

        public override async Task SaveDataToModelAsync()
        {
            // The adapter's save runs on a thread-pool thread, so it reads this view model off the
            // UI thread.
            await Task.Run(() => { _viewModelDataAdapter.SaveDataToModel(this); });
        }

        public override void SetWindowTitle()
        {
            // An id of zero means the plan has not been stored yet.
            WindowTitle = $"{(PaymentPlanId == 0 ? "New" : "Edit")} Payment Plan";
        }

        public ICommand AddInstalmentCommand =>
            _addInstalmentCommand ?? (_addInstalmentCommand = new RelayCommand(AddInstalment, () => true));

        /// <summary>
        /// Appends a zero-valued "Final payment" and renames the previous last instalment by its
        /// position. Example: with three instalments, the third becomes "3rd payment" and the new
        /// fourth is "Final payment". With zero or one instalment, nothing is renamed.
        /// </summary>
        private void AddInstalment()
        {
            if(Instalments.Count > 1)
            {
                var lastInstalment = Instalments.LastOrDefault();

                if(lastInstalment != null)
                {
                    lastInstalment.Description = AddOrdinal(Instalments.Count) + " payment";
                }
            }

            // The instalment is given this view model as Parent because its setters read the VAT
            // proportion and validator from it. Its initializer runs before Add, so the parent
            // recalculates only once, when the collection raises CollectionChanged.
            Instalments.Add(new Instalment(this)
                            {
                                Description = "Final payment",
                                Gross = "0.00",
                                Net = "0.00",
                                Vat = new decimal(0.0),
                                Invoiced = false,
                                Paid = false
                            });
        }

        public int OrderOrPurchaseNumber { get; set; }

        public ICommand RemoveInstalmentCommand =>
            _removeInstalmentCommand ?? (_removeInstalmentCommand = new RelayCommand(RemoveInstalment, () => true));

        /// <summary>
        /// Removes only the last instalment, after a series of checks. Each check that fails shows
        /// a message and leaves the list unchanged.
        /// </summary>
        private void RemoveInstalment()
        {
            // Only a count of exactly two is refused here.
            if(Instalments.Count == 2)
            {
                UserNotification.PresentErrorMessageToUser(
                    "Cannot Remove Instalment",
                    "A Payment Plan must have at least two instalments.");

                return;
            }

            var lastInstalment = Instalments.LastOrDefault();

            // Comparing with true treats a null Invoiced or Paid as not set.
            if(lastInstalment?.Invoiced == true)
            {
                UserNotification.PresentErrorMessageToUser(
                    "Cannot Delete Final Instalment",
                    $"This instalment has been invoiced.{System.Environment.NewLine}{System.Environment.NewLine}" +
                    $"Cannot delete instalments that have been invoiced."
                );

                return;
            }

            if(lastInstalment?.Paid == true)
            {
                UserNotification.PresentErrorMessageToUser(
                    "Cannot Delete Final Instalment",
                    $"This instalment has been paid.{System.Environment.NewLine}{System.Environment.NewLine}" +
                    $"Cannot delete instalments that have been paid."
                );

                return;
            }

            // Unlike the two checks above, this one looks at every instalment, so any instalment
            // on a VAT return blocks removing the last one.
            if(HasInstalmentsOnVatReturn())
            {
                UserNotification.PresentErrorMessageToUser(
                    "Cannot Delete Final Instalment",
                    $"This instalments is part of a VAT return.{System.Environment.NewLine}{System.Environment.NewLine}" +
                    $"Cannot delete instalments that are part of a VAT return."
                );

                return;
            }

            Instalments.Remove(lastInstalment);

            // The instalment that is now last takes over the "Final payment" description that the
            // removed one had.
            if(Instalments.Count > 1)
            {
                var newLastInstalment = Instalments.LastOrDefault();

                if(newLastInstalment != null)
                {
                    newLastInstalment.Description = "Final payment";
                }
            }
        }

        public ICommand DeletePaymentPlanCommand =>
            _deletePaymentPlanCommand ?? (_deletePaymentPlanCommand = new RelayCommand(DeletePaymentPlan, () => true));

        /// <summary>
        /// Refuses if any instalment is invoiced, paid or on a VAT return. Otherwise it asks for
        /// confirmation and then only resets PaymentPlanId to zero and closes with a true
        /// DialogResult. No data is removed in this method.
        /// </summary>
        private void DeletePaymentPlan()
        {
            if(HasInvoicedInstalments())
            {
                UserNotification.PresentErrorMessageToUser(
                    "Cannot Delete Payment Plan",
                    $"This payment plan has instalments that have been invoiced." +
                    $"{System.Environment.NewLine}{System.Environment.NewLine}Cannot delete payment plans that contain invoiced instalments."
                );

                return;
            }

            if(HasPaidInstalments())
            {
                UserNotification.PresentErrorMessageToUser(
                    "Cannot Delete Payment Plan",
                    $"This payment plan has instalments that have been marked as paid." +
                    $"{System.Environment.NewLine}{System.Environment.NewLine}" +
                    $"Cannot delete payment plans that contain instalments that have been paid."
                );

                return;
            }

            if(HasInstalmentsOnVatReturn())
            {
                UserNotification.PresentErrorMessageToUser(
                    "Cannot Delete Payment Plan",
                    $"This payment plan has instalments that are part of a VAT return." +
                    $"{System.Environment.NewLine}{System.Environment.NewLine}" +
                    $"Cannot delete payment plans that contain instalments that are part of a VAT return."
                );

                return;
            }

            var confirmed = UserNotification.AskUserConfirmation(
                "Delete Payment Plan",
                "Are you sure you want to delete this payment plan?" +
                $"{System.Environment.NewLine}{System.Environment.NewLine}" +
                $"WARNING: This will delete the whole payment plan and all the instalments it contains!"
            );

            if(confirmed)
            {
                PaymentPlanId = 0;
                DialogResult = true;
            }
        }

        /// <summary>
        /// These three helpers stop at the first matching instalment; an empty list gives false.
        /// </summary>
        private bool HasInvoicedInstalments()
        {
            foreach(var instalment in Instalments)
            {
                if(instalment.Invoiced == true)
                {
                    return true;
                }
            }

            return false;
        }

        private bool HasPaidInstalments()
        {
            foreach(var instalment in Instalments)
            {
                if(instalment.Paid == true)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Any non-null VatReturnId counts, whatever its value.
        /// </summary>
        private bool HasInstalmentsOnVatReturn()
        {
            foreach(var instalment in Instalments)
            {
                if(instalment.VatReturnId.HasValue)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Builds English ordinals. Examples: 1 gives "1st", 22 gives "22nd", 13 and 112 give
        /// "13th" and "112th", and 0 or a negative number is returned without a suffix.
        /// </summary>
        private string AddOrdinal(int num)
        {
            if(num <= 0)
            {
                return num.ToString();
            }

            // The teens are checked first so that 11, 12 and 13 are not caught by the last-digit
            // rules below.
            switch(num % 100)
            {
                case 11:
                case 12:
                case 13:
                    return num + "th";
            }

            switch(num % 10)
            {
                case 1:
                    return num + "st";
                case 2:
                    return num + "nd";
                case 3:
                    return num + "rd";
                default:
                    return num + "th";
            }
        }

        /// <summary>
        /// Checks the instalments in order and stops at the first problem, showing one message and
        /// returning false. A missing date also sets the instalment's HasErrors flag, but a zero
        /// amount does not.
        /// </summary>
        public override bool ManualValidation()
        {
            foreach(var instalment in Instalments)
            {
                if(instalment.Invoiced == true)
                {
                    if(instalment.DateInvoiced == null)
                    {
                        UserNotification.PresentErrorMessageToUser(
                            "Invoice Date Required",
                            "When an instalment is invoiced, the invoice date is required."
                        );

                        instalment.HasErrors = true;

                        return false;
                    }
                }

                if(instalment.Paid == true)
                {
                    if(instalment.DatePaid == null)
                    {
                        UserNotification.PresentErrorMessageToUser(
                            "Paid Date Required",
                            "When an instalment is paid, the payment date is required."
                        );

                        instalment.HasErrors = true;

                        return false;
                    }
                }

                // An instalment fails only when all three of its amounts are zero.
                if(Convert.ToDecimal(instalment.Net) == 0
                   && instalment.Vat == 0
                   && Convert.ToDecimal(instalment.Gross) == 0)
                {
                    UserNotification.PresentErrorMessageToUser(
                        "Instalment Must Have Value",
                        "Instalments must have an amount."
                    );

                    return false;
                }
            }

            // Relies on the difference properties already being current, which the collection and
            // property handlers keep up during editing.
            if(Math.Round(NetDifference, 2) != 0 ||
               Math.Round(VatDifference, 2) != 0 ||
               Math.Round(GrossDifference, 2) != 0)
            {
                UserNotification.PresentErrorMessageToUser(
                    "Difference Error",
                    "The instalments amounts do not add up to the totals of the order." +
                    $"{System.Environment.NewLine}{System.Environment.NewLine}" +
                    $"Ensure that the Net, Vat and Gross amounts of the instalments all add up to the Net, Vat and Gross Totals of the order."
                );

                return false;
            }

            return true;
        }

        /// <summary>
        /// Returning false keeps the dialog open. Only changes to the tracked instalment list lead
        /// to the question being asked.
        /// </summary>
        protected override bool CanCancel()
        {
            if(Instalments.IsChanged &&
               !UserNotification.AskUserConfirmation(
                   "Confirm Cancel",
                   "You have unsaved changes." +
                   $"{System.Environment.NewLine}{System.Environment.NewLine}" +
                   "Are you sure you want to cancel any changes you made to this payment plan?"))
            {
                return false;
            }
            
            return true;
        }

        /// <summary>
        /// One row of the plan. It holds a reference to the parent view model for the VAT
        /// proportion, validation and difference values, and the parent listens to its
        /// PropertyChanged event.
        /// </summary>
        public class Instalment : INotifyPropertyChanged
        {
            private int _instalmentId;
            private bool _hasErrors;
            private string _description;
            private string _comments;
            private string _net;
            private decimal _vat;
            private string _gross;
            private bool? _paid;
            private DateTime? _datePaid;
            private bool? _invoiced;
            private DateTime? _dateInvoiced;
            private int? _vatReturnId;
            private RelayCommand<object> _amountModifyPercentageCommand;
            private RelayCommand _adjustBalanceCommand;
            private RelayCommand _fixVatCommand;
            
            public Instalment(PaymentPlanViewModel parent)
            {
                Parent = parent;
            }

            public PaymentPlanViewModel Parent { get; set; }

            public int InstalmentId
            {
                get => _instalmentId;
                set
                {
                    if (value == _instalmentId) { return; }
                    _instalmentId = value;
                    InstalmentPropertyChanged();
                }
            }
            
            public bool HasErrors
            {
                get => _hasErrors;
                set
                {
                    if (value == _hasErrors) { return; }
                    _hasErrors = value;
                    InstalmentPropertyChanged();
                }
            }
            
            public string Description
            {
                get => _description;
                set
                {
                    if (value == _description) { return; }
                    _description = value;
                    InstalmentPropertyChanged();
                }
            }

            public string Comments
            {
                get => _comments;
                set
                {
                    if (value == _comments) { return; }
                    _comments = value;
                    InstalmentPropertyChanged();
                }
            }

            /// <summary>
            /// The setter passes the raw text to the parent's validator, then discards non-numeric
            /// text so the last valid number stays stored. A stored value then rewrites Gross and
            /// Vat through their setters.
            /// </summary>
            [Required(ErrorMessage = "{0} is required.")]
            [Display(Name = "Net")]
            [RegularExpression(@"-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
            public string Net
            {
                get => _net;
                set
                {
                    if (value == _net) { return; }
                    Parent.AttributeValidator.ValidateProperty(this, nameof(Net), value, Parent.IsInDesignMode);
                    if (value != null && !decimal.TryParse(value, out _)) { return; }
                    _net = value;
                    InstalmentPropertyChanged();

                    // Assigning Gross runs the Gross setter, which writes Net back in N2 form; the
                    // string equality guards end the exchange once the formatted texts match.
                    // Example: with a proportion of 0.2, entering 33.33 gives a gross of "40.00"
                    // and a Vat of 33.33 × 0.2 = 6.666.
                    Gross = (Convert.ToDecimal(Net) * (1 + Parent.VatProportion)).ToString("N2");
                    // This line runs after the nested Gross setter, so its unrounded product is
                    // the Vat that remains.
                    Vat = Convert.ToDecimal(Net) * Parent.VatProportion;
                }
            }

            /// <summary>
            /// Setting Vat directly changes only Vat; Net and Gross are left as they are.
            /// </summary>
            [Required(ErrorMessage = "{0} is required.")]
            [Display(Name = "Vat")]
            [RegularExpression(@"-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
            public decimal Vat
            {
                get => _vat;
                set
                {
                    if (value == _vat) { return; }
                    Parent.AttributeValidator.ValidateProperty(this, nameof(Vat), value, Parent.IsInDesignMode);
                    _vat = value;
                    InstalmentPropertyChanged();
                }
            }

            /// <summary>
            /// Mirrors Net: validate, discard unparsable text, store, then derive Net in N2 form
            /// and take Vat as the remainder.
            /// </summary>
            [Required(ErrorMessage = "{0} is required.")]
            [Display(Name = "Gross")]
            [RegularExpression(@"-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
            public string Gross
            {
                get => _gross;
                set
                {
                    if (value == _gross) { return; }
                    Parent.AttributeValidator.ValidateProperty(this, nameof(Gross), value, Parent.IsInDesignMode);
                    if (value != null && !decimal.TryParse(value, out _)) { return; }
                    _gross = value;
                    InstalmentPropertyChanged();

                    Net = (Convert.ToDecimal(Gross) / (1 + Parent.VatProportion)).ToString("N2");
                    // Vat is gross minus the rounded net, so Net plus Vat equals Gross exactly.
                    // Example with a proportion of 0.2: a gross of 100 gives a net of "83.33", the
                    // nested Net setter rewrites gross as "100.00", and this line leaves Vat at
                    // 16.67.
                    Vat = Convert.ToDecimal(Gross) - Convert.ToDecimal(Net);
                }
            }

            /// <summary>
            /// Setting Paid to false also clears DatePaid; null leaves the date as it is. Invoiced
            /// below follows the same rule for DateInvoiced.
            /// </summary>
            public bool? Paid
            {
                get => _paid;
                set
                {
                    if (value == _paid) { return; }
                    _paid = value;
                    if (Paid == false)
                    {
                        DatePaid = null;
                    }
                    InstalmentPropertyChanged();
                }
            }

            public DateTime? DatePaid
            {
                get => _datePaid;
                set
                {
                    if (value.Equals(_datePaid)) { return; }
                    _datePaid = value;
                    InstalmentPropertyChanged();
                }
            }

            public bool? Invoiced
            {
                get => _invoiced;
                set
                {
                    if (value == _invoiced) { return; }
                    _invoiced = value;
                    if (Invoiced == false)
                    {
                        DateInvoiced = null;
                    }
                    InstalmentPropertyChanged();
                }
            }

            public DateTime? DateInvoiced
            {
                get => _dateInvoiced;
                set
                {
                    if (value.Equals(_dateInvoiced)) { return; }
                    _dateInvoiced = value;
                    InstalmentPropertyChanged();
                }
            }

            public int? VatReturnId
            {
                get => _vatReturnId;
                set
                {
                    if (value == _vatReturnId) { return; }
                    _vatReturnId = value;
                    InstalmentPropertyChanged();
                }
            }

            public bool IsNotPartOfVatReturn => VatReturnId == null;

            public event PropertyChangedEventHandler PropertyChanged;

            /// <summary>
            /// CallerMemberName supplies the calling property's name, so setters call this without
            /// arguments.
            /// </summary>
            [NotifyPropertyChangedInvocator]
            protected virtual void InstalmentPropertyChanged([CallerMemberName] string propertyName = null)
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
            }
            
            public ICommand AmountModifyPercentageCommand =>
                _amountModifyPercentageCommand ?? (_amountModifyPercentageCommand =
                    new RelayCommand<object>(AmountModifyPercentage));

            /// <summary>
            /// Sets this instalment to a share of the order totals. The text must parse to a number
            /// greater than 0 and at most 100. Values above 1 are read as percentages and values up
            /// to 1 as fractions, so "50" and "0.5" both mean half, and "1" means the whole total.
            /// </summary>
            private void AmountModifyPercentage(object parameter)
            {
                var value = parameter as string;

                if(value == null) { return; }
                if(!decimal.TryParse(value, out decimal percentage)) { return; }
                if(percentage <= 0 || percentage > 100) { return; }

                if(percentage > 1)
                {
                    percentage = percentage / 100;
                }

                // Each assignment runs the setter exchanges described above, so a later assignment
                // can overwrite the Net or Vat set by an earlier one.
                Net = (Parent.NetTotal * percentage).ToString("N2");
                Vat = Parent.VatTotal * percentage;
                Gross = (Parent.GrossTotal * percentage).ToString("N2");
            }

            public ICommand AdjustBalanceCommand =>
                _adjustBalanceCommand ?? (_adjustBalanceCommand =
                    new RelayCommand(AdjustBalance, () => true));

            /// <summary>
            /// Adds the parent's whole net difference to this instalment so the nets sum to the net
            /// total. Example: a total of 100 split as 33.33 three times gives 33.34 here, and the
            /// Net setter then recomputes Gross and Vat.
            /// </summary>
            private void AdjustBalance()
            {
                var net = Convert.ToDecimal(Net);
                Net = (net + Parent.NetDifference).ToString("N2");
            }

            public ICommand FixVatCommand =>
                _fixVatCommand ?? (_fixVatCommand =
                    new RelayCommand(FixVat, () => true));

            /// <summary>
            /// Small VAT rounding errors can be generated from creating payment plans and entering percentages and equal splits
            /// </summary>
            private void FixVat()
            {
                // Balancing net first leaves only the gross and VAT cent differences for the
                // search below.
                AdjustBalance();

                if(!HasVatRoundingError()) { return; }
                // Only differences of up to 0.02 after rounding are treated as rounding. The
                // largest absolute difference is compared, so a negative difference counts by
                // its size.
                if(MaxVatRoundingError() > 0.02m ) { return; }

                // idx1 walks forward from the first instalment, and idx2 stays on the last one.
                var idx1 = 0;
                var idx2 = Parent.Instalments.Count - 1;
                var quit = false;
                // Snapshot of gross texts, taken after AdjustBalance, used to undo the search if
                // it gives up.
                var originalGross = Parent.Instalments.Select(i => i.Gross).ToList();

                // Each gross assignment raises PropertyChanged, which makes the parent
                // recalculate, so every HasVatRoundingError call sees the effect of the last cent
                // moved.
                while(!quit)
                {
                    var instalment = Parent.Instalments[idx1];
                    var f = Convert.ToDecimal(instalment.Gross);
                    // First try: take a cent off the gross at idx1.
                    f = f - 0.01m;
                    instalment.Gross = f.ToString("N2");

                    if(!HasVatRoundingError()) { break; }

                    // Subtracting -0.01 puts the cent back.
                    f = f - -0.01m;
                    instalment.Gross = f.ToString("N2");

                    // This fetches the same instalment at idx1 again, so its gross ends one cent
                    // above where it started.
                    var instalment2 = Parent.Instalments[idx1];
                    var f2 = Convert.ToDecimal(instalment2.Gross);
                    f2 = f2 + 0.01m;
                    instalment2.Gross = f2.ToString("N2");

                    if(!HasVatRoundingError()) { break; }

                    // Third try: take a cent off the last instalment. If none of the three tries
                    // clears the error, the pass leaves a cent moved from the last instalment to
                    // the one at idx1.
                    instalment = Parent.Instalments[idx2];
                    f = Convert.ToDecimal(instalment.Gross);
                    f = f - 0.01m;
                    instalment.Gross = f.ToString("N2");

                    if(!HasVatRoundingError()) { break; }

                    // idx1 wraps to the start before reaching the last instalment, so cents keep
                    // moving from the last instalment to the earlier ones.
                    idx1++;
                    if(idx1 == idx2)
                    { 
                        idx1 = 0;
                    }

                    //This function was not successfull in eliminating the error
                    if(f <= 0)
                    {
                        // Restores the gross texts only; each Gross setter then recomputes that
                        // instalment's Net and Vat from the restored text.
                        for(var i = 0; i < originalGross.Count; i++)
                        {
                            Parent.Instalments[i].Gross = originalGross[i];
                        }
                        Parent.UserNotification.PresentErrorMessageToUser("Could Not Adjust VAT Difference", "Could not eliminate small value VAT rounding difference, please manually resolve the issue.");
                        break;
                    }
                }
            }

            /// <summary>
            /// True when any of the parent's three differences is non-zero at two decimals. This is
            /// the inverse of the test used for the colour and for validation.
            /// </summary>
            private bool HasVatRoundingError()
            {
                if(Math.Round(Parent.NetDifference, 2) == 0 &&
                   Math.Round(Parent.VatDifference, 2) == 0 &&
                   Math.Round(Parent.GrossDifference, 2) == 0)
                {
                    return false;
                }

                return true;
            }

            private decimal MaxVatRoundingError()
            {
                // The result is the largest of the three rounded absolute differences. For
                // example, differences of -0.05, 0.01 and 0.00 give 0.05.
                var maxRoundingError = Math.Abs(Math.Round(Parent.NetDifference, 2));
                if(Math.Abs(Math.Round(Parent.VatDifference, 2)) > maxRoundingError) {
                    maxRoundingError = Math.Abs(Math.Round(Parent.VatDifference, 2));
                }
                if(Math.Abs(Math.Round(Parent.GrossDifference, 2)) > maxRoundingError)
                {
                    maxRoundingError = Math.Abs(Math.Round(Parent.GrossDifference, 2));
                }

                return maxRoundingError;
            }
        }
    }
}
