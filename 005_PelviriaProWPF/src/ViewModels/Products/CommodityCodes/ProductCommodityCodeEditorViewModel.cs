/*
 * Backs an add-or-edit dialog for a single product commodity code, where a null CommodityCode
 * means a new record is being added. The constructor has the data adapter copy an existing
 * record's Code and Description into the view model, then sets the window title from the same null
 * test. Saving lets the adapter create or update the record off the UI thread, then posts an added
 * or edited message carrying the resulting record. Manual validation rejects a new code that the
 * adapter reports as already existing and shows the user an error.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Threading.Tasks;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using IXTETOR.db;

namespace Pelviria.Pro.WPF.ViewModels.Products.CommodityCodes
{
    public class
        ProductCommodityCodeEditorViewModel : ViewModelBase
    {
        /// <summary>
        /// Does the loading, saving and duplicate lookup; this view model only calls into it and
        /// holds the edited values.
        /// </summary>
        private readonly IProductCommodityCodeEditorViewModelDataAdapter<ProductCommodityCodeEditorViewModel>
            _viewModelDataAdapter;

        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        /// <summary>
        /// Message name posted after an existing record has been updated.
        /// </summary>
        private const string CommodityCodeEditedMessage = "CommodityCodeEdited";

        private string _code;
        private string _description;

        public ProductCommodityCodeEditorViewModel(
            ProductCommodityCode commodityCode,
            IProductCommodityCodeEditorViewModelDataAdapter<ProductCommodityCodeEditorViewModel> viewModelDataAdapter, IViewFactory viewFactory, IMessageBus messageBus, IUserNotification userNotification, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            CommodityCode = commodityCode;
            UserNotification = userNotification;
            // Both calls below branch on CommodityCode, so it has to be assigned first; when it is
            // null, loading leaves Code and Description unset and the title reads as adding.
            LoadDataFromModel();
            SetWindowTitle();
        }

        /// <summary>
        /// Leaves the adapter, message bus and notification unset; only the other constructor wires
        /// them.
        /// </summary>
        public ProductCommodityCodeEditorViewModel()
        {

        }

        /// <summary>
        /// Null while adding; once a new code is saved it holds the record the adapter created,
        /// with the Id the data layer returned.
        /// </summary>
        public ProductCommodityCode CommodityCode { get; set; }

        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Commodity Code")]
        [MaxLength(255)]
        public string Code
        {
            get => _code;
            set
            {
                if (value == _code)
                {
                    return;
                }
                // Stored trimmed, so "  AB12 " becomes "AB12", and the trimmed value is what the
                // duplicate check and the save use.
                _code = value.Trim();
                OnPropertyChanged("Code");
            }
        }

        [Required(ErrorMessage = "{0} is required.")]
        [Display(Name = "Description")]
        [MaxLength(255)]
        public string Description
        {
            get => _description;
            set
            {
                if (value == _description)
                {
                    return;
                }
                _description = value.Trim();
                OnPropertyChanged("Description");
            }
        }

        public override sealed void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
            // Captured before saving because the adapter replaces a null CommodityCode with the
            // newly created record, after which the null test would report an edit.
            bool isNewCommodityCode = CommodityCode == null;
            // The adapter's data work runs on a thread-pool thread; the notification below is
            // posted only after it has finished.
            await Task.Run(() =>
            {                
                _viewModelDataAdapter.SaveDataToModel(this);
            });

            if (isNewCommodityCode)
            {
                _messageBus.PostNotification("CommodityCodeAddedMessage", CommodityCode);
            }
            else
            {
                _messageBus.PostNotification(CommodityCodeEditedMessage, CommodityCode);
            }
        }

        /// <summary>
        /// Only new codes are looked up for duplicates; for an existing record this returns true
        /// without asking the adapter.
        /// </summary>
        public override bool ManualValidation()
        {
            if (IsNewCommodityCode())
            {
                if (_viewModelDataAdapter.CommodityCodeExists(this))
                {
                    UserNotification.PresentErrorMessageToUser("Duplicate Commodity Code", "This commodity code already exists.");
                    return false;
                }
            }

            return true;
        }

        public bool IsNewCommodityCode()
        {
            return CommodityCode == null;
        }

        public override sealed void SetWindowTitle()
        {
            WindowTitle = CommodityCode == null ? "Add Commodity Code" : "Edit Commodity Code";
        }

        /// <summary>
        /// Nothing is loaded asynchronously; loading happens synchronously in the constructor.
        /// </summary>
        public override Task LoadDataFromModelAsync()
        {
            return Task.CompletedTask;
        }
    }
}
