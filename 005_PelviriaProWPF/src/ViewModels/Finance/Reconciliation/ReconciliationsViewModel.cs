/*
 * Backs the list of reconciliations: it fills Reconciliations through its data adapter, tracks the
 * selected row, and exposes commands to view, add, edit and delete one. The selected id drives
 * both the cached status text and whether the commands can run, with 0 meaning nothing is
 * selected. Edit and delete are allowed only for rows whose status is "In Progress", the text the
 * list adapter gives to unfinished reconciliations. Once constructed, it listens on the message
 * bus and rebuilds the whole list when either subscribed message arrives.
 */
using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation.Interfaces;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.ViewModels;
using Pelviria.WPF.Framework.Validation;
using Pelviria.Pro.WPF.Views.Finance;
using Pelviria.Pro.WPF.Views.Finance.Reconciliation;
using Timer = System.Timers.Timer;

namespace Pelviria.Pro.WPF.ViewModels.Finance.Reconciliation
{
    public class ReconciliationsViewModel : ViewModelBase, IMessageBusSubscriber
    {
        private readonly IReconciliationsViewModelDataAdapter<ReconciliationsViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;

        private int _selectedReconciliationId;
        private ObservableCollection<ReconciliationData> _reconciliations;

        #region Commands

        private RelayCommand _viewEditReconciliationCommand;
        private RelayCommand _addReconciliationCommand;
        private RelayCommand _editReconciliationCommand;
        private RelayCommand _deleteReconciliationCommand;

        #endregion

        /// <summary>
        /// The list is loaded before the two subscriptions are made. The owner handle is stored for
        /// later use as the parent of the reconciliation views opened from here.
        /// </summary>
        public ReconciliationsViewModel(IReconciliationsViewModelDataAdapter<ReconciliationsViewModel> viewModelDataAdapter, IViewFactory viewFactory, IMessageBus messageBus, IUserNotification userNotification, IAttributeValidator
            attributeValidator, nint winformsOwnerHandle)
        : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            WinformsOwnerHandle = winformsOwnerHandle;
            UserNotification = userNotification;
            LoadDataFromModel();
            SetWindowTitle();
            _messageBus.Subscribe("ReconciliationEditedMessage", this);
            _messageBus.Subscribe("ReconciliationCompleteMessage", this);
            HelpButtonUrl = "https://www.help-portal.example/Help/finance_reconciliations";
        }

        public ReconciliationsViewModel()
        {
        }

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        /// <summary>
        /// Async loading is not supported; LoadDataFromModel is the loading path used.
        /// </summary>
        public override Task LoadDataFromModelAsync()
        {
            throw new System.NotSupportedException();
        }

        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {
            });
        }

        public override void SetWindowTitle()
        {
            WindowTitle = "Reconciliations";
        }

        public int SelectedReconciliationId
        {
            get { return _selectedReconciliationId; }
            // An equal value returns early, so re-selecting the same row raises no notification
            // and does not recompute the status. Otherwise the status is looked up after the id
            // changes: selecting id 7, for example, copies row 7's Status.
            set
            {
                if (value == _selectedReconciliationId) return;
                _selectedReconciliationId = value;
                OnPropertyChanged();
                SelectedReconciliationStatus = GetSelectedReconciliationStatus(SelectedReconciliationId);
            }
        }

        public string SelectedReconciliationStatus { get; set; }

        /// <summary>
        /// A linear search of the loaded rows. An id with no row, such as 0 after a delete, gives
        /// an empty string, which ReconciliationEditable treats as not editable.
        /// </summary>
        private string GetSelectedReconciliationStatus( int reconciliationId )
        {
            foreach( var reconciliation in Reconciliations )
            {
                if( reconciliation.ReconciliationId == reconciliationId )
                { return reconciliation.Status; }
            }
            return "";
        }

        public ObservableCollection<ReconciliationData> Reconciliations
        {
            get { return _reconciliations; }
            set
            {
                if (Equals(value, _reconciliations)) return;
                _reconciliations = value;
                OnPropertyChanged();
            }
        }

        public ICommand ViewEditReconciliationCommand
        {
            get
            {
                // Commands are created on first access and then reused; viewing needs only a
                // selection, whatever the status.
                return _viewEditReconciliationCommand ??= new RelayCommand(ViewEditReconciliation, () => SelectedReconciliationId != 0);
            }
        }

        private void ViewEditReconciliation()
        {
            var view = _viewFactory.CreateReconciliationView(SelectedReconciliationId, (int)WinformsOwnerHandle);
            view.Show();
        }

        public ICommand AddReconciliationCommand
        {
            get
            {
                return _addReconciliationCommand ??= new RelayCommand(AddReconciliation, () => true);
            }
        }

        /// <summary>
        /// The new/edit dialog runs modally, and the reconciliation view opens only when the dialog
        /// returns true, using the id read back from the dialog's view model.
        /// </summary>
        private void AddReconciliation()
        {
            var dlg = _viewFactory.CreateReconciliationNewEditView();
            if (dlg.ShowDialog() == true)
            {
                var view = _viewFactory.CreateReconciliationView(dlg.ViewModel.ReconciliationId, (int)WinformsOwnerHandle);
                view.Show();
            }
        }

        public ICommand EditReconciliationCommand
        {
            get
            {
                return _editReconciliationCommand ??= new RelayCommand(EditReconciliation, ReconciliationEditable);
            }
        }

        /// <summary>
        /// The dialog result is ignored, and this method reloads nothing itself.
        /// </summary>
        private void EditReconciliation()
        {
            var dlg = _viewFactory.CreateReconciliationNewEditView(SelectedReconciliationId);
            dlg.ShowDialog();
        }

        public ICommand DeleteReconciliationCommand
        {
            get
            {
                return _deleteReconciliationCommand ??= new RelayCommand(DeleteReconciliation, ReconciliationEditable);
            }
        }

        /// <summary>
        /// Nothing changes unless the user confirms. The adapter then deletes the stored data, and
        /// the row is taken out of the local list rather than reloading the list.
        /// </summary>
        private void DeleteReconciliation()
        {
            var confirmation = UserNotification.AskUserConfirmation("Delete Selected Reconciliation", "Are you sure you want to delete the selected reconciliation?");
            if (!confirmation)
            { return; }
            _viewModelDataAdapter.DeleteReconciliation(SelectedReconciliationId);
            RemoveReconciliation(SelectedReconciliationId);
        }

        /// <summary>
        /// This is the shared CanExecute test for edit and delete. It needs a selection and a
        /// status of exactly "In Progress", so a "Complete" row is read-only.
        /// </summary>
        private bool ReconciliationEditable()
        {
            if (SelectedReconciliationId == 0)
                return false;

            if (SelectedReconciliationStatus != "In Progress")
                return false;

            return true;
        }

        /// <summary>
        /// If no row matches, FirstOrDefault gives null and Remove leaves the list unchanged.
        /// Resetting the selection to 0 clears the status, which disables view, edit and delete.
        /// </summary>
        private void RemoveReconciliation(int reconciliationId)
        {
            var toRemove = Reconciliations.FirstOrDefault(x => x.ReconciliationId == reconciliationId);
            Reconciliations.Remove(toRemove);
            SelectedReconciliationId = 0;
        }

        /// <summary>
        /// Both subscribed messages are handled the same way: message and parm are ignored and the
        /// list is rebuilt, while SelectedReconciliationId and its cached status are left as they
        /// were.
        /// </summary>
        public void Update(string message, object parm)
        {
            LoadDataFromModel();
        }

        /// <summary>
        /// One row of the list; Status holds the text set by the list adapter, either "Complete" or
        /// "In Progress".
        /// </summary>
        public class ReconciliationData
        {
            public int ReconciliationId { get; set; }
            public string AccountName { get; set; }
            public DateTime? StatementDate { get; set; }
            public string Status { get; set; }
            public string Comments { get; set; }
        }
    }
}
