/*
 * Lists all VAT returns and offers new, edit and delete commands on them. The list is loaded
 * through the data adapter in the constructor. It is reloaded whenever the message bus delivers a
 * VatReturnAddedMessage or VatReturnEditedMessage; Dispose removes both subscriptions. Deleting
 * asks for confirmation, worded differently when the return has adjustments. It then deletes on a
 * background thread, removes the row locally and posts VatReturnDeletedMessage.
 */
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Classes.Finance;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using IXTETOR.DAL.Interfaces;
using Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns
{
    public class VatReturnsViewModel : ViewModelBase, IMessageBusSubscriber
    {
        private readonly IVatReturnsViewModelDataAdapter<VatReturnsViewModel> _viewModelDataAdapter;
        private readonly IAddNewVatReturnLogic _addNewVatReturnLogic;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private VatReturnData _selectedVatReturn;
        private ObservableCollection<VatReturnData> _vatReturns;

        public VatReturnsViewModel(IVatReturnsViewModelDataAdapter<VatReturnsViewModel> viewModelDataAdapter,
                                   IAddNewVatReturnLogic addNewVatReturnLogic,
                                   IViewFactory viewFactory,
                                   IMessageBus messageBus,
                                   IUserNotification userNotification,
                                   System.IntPtr winformsOwnerHandle,
                                   IAttributeValidator attributeValidator) 
                                   : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            _addNewVatReturnLogic = addNewVatReturnLogic;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            WinformsOwnerHandle = winformsOwnerHandle;
            UserNotification = userNotification;

            // The first load happens before the subscriptions, and the two Subscribe calls are
            // matched by the Unsubscribe calls in Dispose.
            LoadDataFromModel();
            SetWindowTitle();

            _messageBus.Subscribe("VatReturnAddedMessage", this);
            _messageBus.Subscribe("VatReturnEditedMessage", this);

            HelpButtonUrl = @"https://www.vendor.example/Help/finance_vat_returns_vat_returns_window";
        }

        /// <summary>
        /// This constructor leaves the adapter, the logic, the view factory and the message bus
        /// unset.
        /// </summary>
        public VatReturnsViewModel()
        {
            
        }

        public override void LoadDataFromModel()
        {
            // The adapter assigns a new collection to VatReturns on each call.
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override Task LoadDataFromModelAsync()
        {
            return Task.CompletedTask;
        }

        public VatReturnData SelectedVatReturn
        {
            get { return _selectedVatReturn; }
            set
            {
                // VatReturnData does not override Equals, so this is a reference comparison.
                if (Equals(value, _selectedVatReturn)) return;
                _selectedVatReturn = value;
                OnPropertyChanged(nameof(SelectedVatReturn));
            }
        }

        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() => { });
        }

        public override void SetWindowTitle()
        {
            WindowTitle = "VAT Returns";
        }

        public ObservableCollection<VatReturnData> VatReturns
        {
            get { return _vatReturns; }
            set
            {
                if (Equals(value, _vatReturns)) return;
                _vatReturns = 

                value;
                OnPropertyChanged(nameof(VatReturns));
            }
        }

        /// <summary>
        /// Either subscribed message triggers a full reload; message and parm are not used.
        /// </summary>
        public void Update(string message, object parm)
        {
            LoadDataFromModel();
        }

        /// <summary>
        /// One row of the list. IsCompleted feeds the delete rule, while Status holds the display
        /// text.
        /// </summary>
        public class VatReturnData
        {
            public int VatReturnId { get; set; }

            public string Description { get; set; }

            public string Comments { get; set; }

            public System.DateTime? StartDate { get; set; }

            public System.DateTime? EndDate { get; set; }

            public string Status { get; set; }

            public bool IsCompleted { get; set; }

            public System.DateTime? DueDate { get; set; }
        }

        #region LocalCommands
        private RelayCommand _newVatReturnCommand;
        public ICommand NewVatReturnCommand
        {
            // Each command is created on first access and the same instance is returned after
            // that.
            get { return _newVatReturnCommand ?? (_newVatReturnCommand = new RelayCommand(NewVatReturn, () => true)); }
        }
        private void NewVatReturn()
        {
            _addNewVatReturnLogic.AddNewVatReturn();
        }

        private RelayCommand _deleteVatReturnCommand;
        public ICommand DeleteVatReturnCommand
        {
            get { return _deleteVatReturnCommand ?? (_deleteVatReturnCommand = new RelayCommand(DeleteVatReturn, CanDeleteVatReturn)); }
        }

        private async void DeleteVatReturn()
        {
            // The id is captured before any await, so changing the selection during the delete
            // does not change which return is removed.
            var vatReturnId = SelectedVatReturn.VatReturnId;

            // Only the wording differs between the two confirmations; declining either one returns
            // before anything changes.
            if (_viewModelDataAdapter.HasVatAdjustments(vatReturnId))
            {
                bool confirm = UserNotification.AskUserConfirmation("Delete Selected VAT Return", "Are you sure you want to delete the selected VAT Return?\r\n\r\nThis will also delete the VAT Adjustments related to this VAT Return.");
                if (!confirm) return;
            }
            else
            {
                bool confirm = UserNotification.AskUserConfirmation("Delete Selected VAT Return", "Are you sure you want to delete the selected VAT Return?");
                if (!confirm) return;
            }

            // The wait cursor is cleared on both the failure path and the success path.
            UseWaitCursor = true;
            try
            {
                // If the delete throws, the error is shown, the list is left as it is and no
                // message is posted.
                await Task.Run(() => { _viewModelDataAdapter.DeleteVatReturn(vatReturnId); });
            }
            catch (System.Exception ex)
            {
                UseWaitCursor = false;
                UserNotification.PresentErrorMessageToUser("Delete Selected VAT Return", "The selected VAT Return could not be deleted.\r\n\r\n" + ex.Message);
                return;
            }

            // The row is removed locally instead of reloading the whole list.
            RemoveVatReturn(vatReturnId);
            UseWaitCursor = false;
            // Other subscribers are notified only after the delete succeeded and the local list
            // has been updated.
            _messageBus.PostNotification("VatReturnDeletedMessage", vatReturnId);
        }

        private void RemoveVatReturn(int vatReturnId)
        {
            // FirstOrDefault gives null when no row matches. Remove(null) then returns false
            // without throwing.
            var vatReturn = VatReturns.FirstOrDefault(x => x.VatReturnId == vatReturnId);
            VatReturns.Remove(vatReturn);
            // Clearing the selection makes both the delete and edit command predicates return
            // false.
            SelectedVatReturn = null;
        }

        /// <summary>
        /// The rules apply in order: no selection means false, sandbox mode allows deleting even
        /// completed returns, and otherwise only returns that are not completed can be deleted.
        /// </summary>
        private bool CanDeleteVatReturn()
        {
            if (SelectedVatReturn == null) return false;

            if (Pelviria.Hmrc.Config.Sandbox) return true;

            return !SelectedVatReturn.IsCompleted;
        }

        private RelayCommand _editVatReturnCommand;
        public ICommand EditVatReturnCommand
        {
            get { return _editVatReturnCommand ?? (_editVatReturnCommand = new RelayCommand(EditVatReturn, () => SelectedVatReturn != null)); }
        }
        private void EditVatReturn()
        {
            // The dialog is modal, so this call returns only after the edit window closes.
            _viewFactory.CreateVatReturnNewEditView(SelectedVatReturn.VatReturnId, 0).ShowDialog();
        }
        #endregion

        /// <summary>
        /// Dispose only removes the two message bus subscriptions made in the constructor.
        /// </summary>
        public override void Dispose()
        {
            _messageBus.Unsubscribe("VatReturnAddedMessage", this);
            _messageBus.Unsubscribe("VatReturnEditedMessage", this);
        }
    }
}
