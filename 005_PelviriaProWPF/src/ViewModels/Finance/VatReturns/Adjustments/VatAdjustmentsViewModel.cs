/*
 * Backs the VAT adjustments list window, with commands to add, edit and delete adjustments.
 * Loading and deleting go through the data adapter, which replaces the VatAdjustments collection
 * on every reload. New and Edit open the editor dialog and reload only when it returns true, and
 * Delete asks for confirmation first. The view model subscribes to VAT return edited and deleted
 * messages and reloads the list for either one. Dispose must be called to end those subscriptions.
 */
using System;
using System.Collections.ObjectModel;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.Pro.WPF.Messages;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments
{
    public class VatAdjustmentsViewModel : Pelviria.WPF.Framework.ViewModels.ViewModelBase, IMessageBusSubscriber
    {
        #region Private Fields

        private readonly IVatAdjustmentsViewModelDataAdapter<VatAdjustmentsViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private ObservableCollection<IVatAdjustment> _vatAdjustments;
        private RelayCommand _newVatAdjustmentCommand;
        private RelayCommand _editVatAdjustmentCommand;
        private RelayCommand _deleteVatAdjustmentCommand;

        #endregion Private Fields

        #region Public Constructors

        public VatAdjustmentsViewModel(IVatAdjustmentsViewModelDataAdapter<VatAdjustmentsViewModel> viewModelDataAdapter, IViewFactory viewFactory,
            IMessageBus messageBus, IUserNotification userNotification, IntPtr winformsOwnerHandle,
            IAttributeValidator attributeValidator)
            : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;
            // The handle is only stored here, for use by the base class.
            WinformsOwnerHandle = winformsOwnerHandle;

            LoadDataFromModel();
            SetWindowTitle();

            // Both subscriptions route to Update, which reloads whatever message arrives.
            _messageBus.Subscribe(nameof(VatReturnEditedMessage), this);
            _messageBus.Subscribe(nameof(VatReturnDeletedMessage), this);
            HelpButtonUrl = "https://www.helpcentre.example/Help/finance-vat-returns-vat-adjustments";
        }

        public VatAdjustmentsViewModel()
        {
        }

        #endregion Public Constructors

        #region Public Properties

        public ObservableCollection<IVatAdjustment> VatAdjustments
        {
            get => _vatAdjustments;
            set
            {
                if (Equals(value, _vatAdjustments))
                    return;
                _vatAdjustments = value;
                OnPropertyChanged();
            }
        }

        public IVatAdjustment SelectedVatAdjustment { get; set; }

        /// <summary>
        /// Each command is created on first access and reused afterwards. New is always enabled,
        /// and its open-return check happens when it runs.
        /// </summary>
        public ICommand NewVatAdjustmentCommand =>
            _newVatAdjustmentCommand ?? (_newVatAdjustmentCommand = new RelayCommand(NewVatAdjustment, () => true));

        public ICommand EditVatAdjustmentCommand => _editVatAdjustmentCommand ?? (_editVatAdjustmentCommand =
            new RelayCommand(EditVatAdjustment, CanEditSelectedVatAdjustment));

        public ICommand DeleteVatAdjustmentCommand => _deleteVatAdjustmentCommand ?? (_deleteVatAdjustmentCommand =
            new RelayCommand(DeleteVatAdjustment, CanDeleteSelectedVatAdjustment));

        #endregion Public Properties

        #region Private Methods

        private void NewVatAdjustment()
        {
            // Adding is blocked when every VAT return is complete, because the editor would have
            // no return to offer.
            if (!_viewModelDataAdapter.HaveOpenVatReturns())
            {
                UserNotification.PresentInformationMessageToUser("No Open VAT Returns",
                    "There are no open VAT Returns to add an adjustment to.\r\n\r\n"
                    + "Create a new VAT Return and try again.");
                return;
            }

            // Passing null makes the editor start a new, blank adjustment.
            var view = _viewFactory.CreateVatAdjustmentEditorView(null);
            var result = view.ShowDialog();

            // ShowDialog returns a nullable bool, so a null or false result leaves the list
            // unchanged.
            if (result == true)
                _viewModelDataAdapter.LoadDataFromModel(this);
        }

        private void EditVatAdjustment()
        {
            // Committed adjustments can be opened too; the editor then shows the read-only title.
            var view = _viewFactory.CreateVatAdjustmentEditorView(SelectedVatAdjustment);
            var result = view.ShowDialog();

            if (result == true)
                _viewModelDataAdapter.LoadDataFromModel(this);
        }

        private void DeleteVatAdjustment()
        {
            if (UserNotification.AskUserConfirmation("Delete VAT Adjustment",
                "Are you sure you want to delete the selected VAT Adjustment?"))
            {
                // The adapter removes the item and clears the selection, and the reload that
                // follows rebuilds the whole list from the tax model anyway.
                _viewModelDataAdapter.DeleteVatAdjustment(this);
                _viewModelDataAdapter.LoadDataFromModel(this);
            }
        }

        private bool CanEditSelectedVatAdjustment()
        {
            if (SelectedVatAdjustment == null)
                return false;

            return true;
        }

        /// <summary>
        /// Deletion is refused for committed adjustments, even though they can still be opened for
        /// viewing.
        /// </summary>
        private bool CanDeleteSelectedVatAdjustment()
        {
            if (SelectedVatAdjustment == null)
                return false;

            if (SelectedVatAdjustment.IsCommitted)
                return false;

            return true;
        }
        #endregion Private Methods

        #region Public Methods

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
            // The adapter's save does nothing for this list, so this only completes a task.
            await Task.Run(() => _viewModelDataAdapter.SaveDataToModel(this));
        }

        public override void SetWindowTitle()
        {
            WindowTitle = "VAT Adjustments";
        }

        /// <summary>
        /// The message name and parameter are ignored, and every notification triggers a full
        /// reload.
        /// </summary>
        public void Update(string message, object parm)
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override void Dispose()
        {
            // Without these calls the message bus would keep calling Update on this instance.
            _messageBus.Unsubscribe(nameof(VatReturnEditedMessage), this);
            _messageBus.Unsubscribe(nameof(VatReturnDeletedMessage), this);
        }
        #endregion Public Methods
    }
}
