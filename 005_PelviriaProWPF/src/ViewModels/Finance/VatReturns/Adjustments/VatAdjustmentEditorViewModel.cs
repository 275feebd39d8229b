/*
 * Backs the dialog that adds, edits or views one VAT adjustment, and its data adapter does the
 * loading and saving. The constructor works on a new VatAdjustment filled from the one passed in.
 * It loads the list of selectable VAT returns, then loads the record, then sets the title, and
 * this order matters. The sign of the amount is held in two flags, Underpayment and Overpayment,
 * while Amount itself is kept positive for editing. ManualValidation checks those flags and the
 * amount before the base validation runs. SaveDataToModelAsync hands the save to the adapter on a
 * thread-pool thread.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel.DataAnnotations;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;
using IXTETOR;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using VatReturn = IXTETOR.db.VatReturn;

namespace Pelviria.Pro.WPF.ViewModels.Finance.VatReturns.Adjustments
{
    public class VatAdjustmentEditorViewModel : Pelviria.WPF.Framework.ViewModels.ViewModelBase
    {
        #region Private Fields

        private readonly IVatAdjustmentEditorViewModelDataAdapter<VatAdjustmentEditorViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private VatReturnData _selectedVatReturn;

        #endregion Private Fields

        #region Public Constructors

        public VatAdjustmentEditorViewModel(IVatAdjustment vatAdjustment,
            IVatAdjustmentEditorViewModelDataAdapter<VatAdjustmentEditorViewModel> viewModelDataAdapter,
            IViewFactory viewFactory, IMessageBus messageBus, IUserNotification userNotification,
            IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            if (vatAdjustment != null)
            {
                // The dialog edits a separate instance rather than the object it was given.
                VatAdjustment = new VatAdjustment();
                Helpers.CopyEntity(vatAdjustment, VatAdjustment);
            }

            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;

            // OpenVatReturns must be filled before LoadDataFromModel searches it. When no
            // adjustment was passed, LoadLookupData sees a null VatAdjustment and
            // LoadDataFromModel then creates one.
            _viewModelDataAdapter.LoadLookupData(this);
            LoadDataFromModel();

            // SetWindowTitle reads VatAdjustment, which LoadDataFromModel has made non-null by
            // this point.
            SetWindowTitle();
        }

        public VatAdjustmentEditorViewModel() { }

        #endregion Public Constructors

        #region Public Classes

        /// <summary>
        /// A flat row for the VAT return picker, filled by the adapter from the tax model's
        /// abbreviated returns.
        /// </summary>
        public class VatReturnData
        {
            #region Public Properties

            public int VatReturnId { get; set; }
            public string Description { get; set; }
            public string Comments { get; set; }
            public DateTime? StartDate { get; set; }
            public DateTime? EndDate { get; set; }
            public string Status { get; set; }
            public bool IsCompleted { get; set; }
            public DateTime? DueDate { get; set; }

            #endregion Public Properties
        }

        #endregion Public Classes

        #region Public Properties

        public IVatAdjustment VatAdjustment { get; set; }

        /// <summary>
        /// The ErrorMessage is the text the Required attribute reports when no return is selected.
        /// </summary>
        [Required(ErrorMessage = "Please select an open VAT Return.")]
        public VatReturnData SelectedVatReturn
        {
            get => _selectedVatReturn;
            set
            {
                // Assigning null while nothing is selected returns here, so a lookup that finds no
                // match leaves the adjustment untouched.
                if (Equals(value, _selectedVatReturn))
                    return;

                _selectedVatReturn = value;
                // This keeps the adjustment's VatReturnId in step with the picker, and
                // SaveDataToModel writes that id.
                VatAdjustment.VatReturnId = value.VatReturnId;
                OnPropertyChanged();
            }
        }

        public bool IsReadOnly { get; set; }

        public ObservableCollection<VatReturnData> OpenVatReturns { get; set; }

        /// <summary>
        /// Together with Overpayment, this holds the sign that Amount loses on load. At most one is
        /// set on load, and neither is set when the stored amount is zero.
        /// </summary>
        public bool Underpayment { get; set; }

        public bool Overpayment { get; set; }

        #endregion Public Properties

        #region Public Methods

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() => _viewModelDataAdapter.SaveDataToModel(this));
        }

        public override void SetWindowTitle()
        {
            // The committed check comes first, so a committed record is titled read-only whatever
            // its Id.
            if (VatAdjustment.IsCommitted)
            {
                WindowTitle = "View VAT Adjustment (Read Only)";
                return;
            }

            // An Id of 0 marks a record that has not yet been saved.
            if (VatAdjustment.Id == 0)
            {
                WindowTitle = "Add VAT Adjustment";
                return;
            }

            WindowTitle = "Edit VAT Adjustment";
        }

        public override bool ManualValidation()
        {
            // Exactly one flag is set on load. When neither is set, as for a new record, the user
            // must choose one.
            if (!Underpayment && !Overpayment)
            {
                UserNotification.PresentErrorMessageToUser("Payment Type", "Please select whether this is an " +
                                                                           "Underpayment or an Overpayment.");
                return false;
            }

            // Amount is kept positive while editing, so 0 or a negative entry is rejected; the
            // sign is applied on save.
            if (VatAdjustment.Amount <= 0)
            {
                UserNotification.PresentErrorMessageToUser("Invalid Amount", "Amount must be a positive value and " +
                                                                              "greater than zero.");
                return false;
            }

            return base.ManualValidation();
        }
        #endregion Public Methods
    }
}
