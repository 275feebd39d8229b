/*
 * Backs a window for choosing one of the open VAT obligations fetched from HMRC. LoadDataAsync
 * shows a wait cursor while the adapter fills VatObligations. SelectVatReturnCommand then has the
 * adapter create a VAT return for SelectedVatObligation and store the new id in
 * SelectedVatReturnId. The command posts that id on the message bus and sets DialogResult.
 */
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Classes;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Interfaces;
using Pelviria.Shared;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns
{
    public class HmrcVatObligationsViewModel : ViewModelBase
    {
        private readonly IConfigDynamic _configModel;
        private readonly IHmrcVatObligationsViewModelDataAdapter<HmrcVatObligationsViewModel> _viewModelDataAdapter;
        private readonly CancellationTokenSource _cancellationTokenSource;
        private readonly IMessageBus _messageBus;

        public HmrcVatObligationsViewModel(IConfigDynamic configModel,
            IHmrcVatObligationsViewModelDataAdapter<HmrcVatObligationsViewModel> viewModelDataAdapter,
            CancellationTokenSource cancellationTokenSource, IUserNotification userNotification, IMessageBus messageBus, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            UserNotification = userNotification;
            _configModel = configModel;
            _viewModelDataAdapter = viewModelDataAdapter;
            _cancellationTokenSource = cancellationTokenSource;
            _messageBus = messageBus;
            SetWindowTitle();

            HelpButtonUrl = "https://www.pelviria.co.uk/Help/finance_vat_returns_vat_obligation_window";
        }

        public HmrcVatObligationsViewModel()
        {

        }


        /// <summary>
        /// Fetching goes through the adapter while the wait cursor is on. The LoadDataFromModel
        /// overrides below do no loading, so this method is the load entry point.
        /// </summary>
        public async Task LoadDataAsync()
        {
            UseWaitCursor = true;

            await _viewModelDataAdapter.LoadDataAsync(this);

            UseWaitCursor = false;
        }


        public override void LoadDataFromModel()
        {
            
        }

        public override Task LoadDataFromModelAsync()
        {
            return Task.CompletedTask;
        }

        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {

            });
        }
        
        public override void SetWindowTitle()
        {
            WindowTitle = "Select HMRC VAT Obligation";
        }

        /// <summary>
        /// Replaced with a new collection by the adapter on each load.
        /// </summary>
        private TrackableObservableCollection<HmrcVatObligation> _vatObligations;

        /// <summary>
        /// Get or sets the vat obligations
        /// </summary>
        public TrackableObservableCollection<HmrcVatObligation> VatObligations
        {
            get => _vatObligations;
            set
            {
                if (Equals(value, _vatObligations)) return;
                _vatObligations = value;
                OnPropertyChanged("VatObligations");
            }
        }
        
        private HmrcVatObligation _selectedVatObligation;

        public HmrcVatObligation SelectedVatObligation
        {
            get => _selectedVatObligation;
            set
            {
                if (Equals(value, _selectedVatObligation)) return;
                _selectedVatObligation = value;
                OnPropertyChanged("SelectedVatObligation");
            }
        }

        /// <summary>
        /// Written by the adapter's SaveDataToModel with the id of the VAT return it created; zero
        /// until then.
        /// </summary>
        public int SelectedVatReturnId { get; set; }

        private RelayCommand _selectVatReturnCommand;


        /// <summary>
        /// Always enabled: a null selection is handled inside SelectVatReturn by doing nothing.
        /// </summary>
        public ICommand SelectVatReturnCommand
        {
            get => _selectVatReturnCommand ?? (_selectVatReturnCommand = new RelayCommand(SelectVatReturn, () => true));
        }

        private void SelectVatReturn()
        {
            if (SelectedVatObligation != null)
            {

                 // Order matters here: the adapter save creates the return and sets
                 // SelectedVatReturnId, which the notification then posts as text.
                 _viewModelDataAdapter.SaveDataToModel(this);

                 _messageBus.PostNotification("VatReturnAddedMessage", SelectedVatReturnId.ToString());

                 DialogResult = true;
            }
        }

    }
}
