/*
 * Presents the list of product commodity codes for editing. The data adapter fills CommodityCodes
 * and the initial selection. Commands open a modal editor to add or edit a code, or delete a code
 * through the adapter once the user confirms. Codes added elsewhere arrive over the message bus as
 * "CommodityCodeAddedMessage" and are inserted in description order, and deletions are posted on
 * the same bus. The constructor subscribes and Dispose unsubscribes, so each instance must be
 * disposed to leave the bus.
 */
using System.Collections.ObjectModel;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
// ReSharper disable UnusedParameter.Local
#pragma warning disable 1591

namespace Pelviria.Pro.WPF.ViewModels.Products.CommodityCodes
{
    public class ProductCommodityCodesViewModel : ViewModelBase, IMessageBusSubscriber
    {
        private readonly IProductCommodityCodesViewModelDataAdapter<ProductCommodityCodesViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;

        /// <summary>
        /// Topic posted with the deleted code as payload; listeners match on this exact string.
        /// </summary>
        private const string CommodityCodeDeletedMessage = "CommodityCodeDeleted";

        public ProductCommodityCodesViewModel(
            int selectedCommodityCodeId, 
            IProductCommodityCodesViewModelDataAdapter<ProductCommodityCodesViewModel> viewModelDataAdapter,
            IViewFactory viewFactory,
            IMessageBus messageBus,
            IUserNotification userNotification,
            IAttributeValidator attributeValidator)
            : base(attributeValidator)
        {
            InitialSelectedCommodityCodeId = selectedCommodityCodeId;
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            // This topic string must match the ones tested in Update and removed in Dispose, or
            // additions are missed or the subscription outlives the view model.
            _messageBus.Subscribe("CommodityCodeAddedMessage", this);
            UserNotification = userNotification;
            // Fills CommodityCodes and selects the entry whose Id equals
            // InitialSelectedCommodityCodeId; an Id of 0 leaves nothing selected.
            LoadDataFromModel();
            SetWindowTitle();
        }

        public ProductCommodityCodesViewModel()
        {
            
        }

        public int InitialSelectedCommodityCodeId { get; set; }

        private IXTETOR.db.ProductCommodityCode _selectedCommodityCode;
        public IXTETOR.db.ProductCommodityCode SelectedCommodityCode
        {
            get { return _selectedCommodityCode; }
            set
            {
                // Skipping equal values avoids raising PropertyChanged when the selection did not
                // change.
                if (Equals(value, _selectedCommodityCode)) return;
                _selectedCommodityCode = value;
                OnPropertyChanged();
            }
        }

        public ObservableCollection<IXTETOR.db.ProductCommodityCode> CommodityCodes { get; set; }


        private RelayCommand _selectedCommodityCodeCommand;
        public ICommand SelectedProductCommodityCodeCommand
        {
            // Always executable; sends the selection gesture to the same editor that
            // EditCommodityCodeCommand opens.
            get { return _selectedCommodityCodeCommand ?? (_selectedCommodityCodeCommand = new RelayCommand(SelectedProductCommodityCode, () => true)); }
        }

        private void SelectedProductCommodityCode()
        {
            EditCommodityCode();
        }


        private RelayCommand _addCommodityCodeCommand;
        public ICommand AddCommodityCodeCommand
        {
            get { return _addCommodityCodeCommand ?? (_addCommodityCodeCommand = new RelayCommand(AddCommodityCode, () => true)); }
        }

        private void AddCommodityCode()
        {
            // The dialog's result isn't read here; a newly added code comes back through the
            // CommodityCodeAddedMessage subscription and Update.
            _viewFactory.CreateProductCommodityCodesEditorView(null).ShowDialog();
        }


        private RelayCommand _editCommodityCodeCommand;
        public ICommand EditCommodityCodeCommand
        {
            // Enabled only while a code is selected, so EditCommodityCode gets a non-null
            // selection when run through this command.
            get { return _editCommodityCodeCommand ?? (_editCommodityCodeCommand = new RelayCommand(EditCommodityCode, () => SelectedCommodityCode != null)); }
        }

        private void EditCommodityCode()
        {
            _viewFactory.CreateProductCommodityCodesEditorView(SelectedCommodityCode).ShowDialog();
        }


        private RelayCommand _deleteCommodityCodeCommand;
        public ICommand DeleteCommodityCodeCommand
        {
            get { return _deleteCommodityCodeCommand ?? (_deleteCommodityCodeCommand = new RelayCommand(DeleteCommodityCode, () => SelectedCommodityCode != null)); }
        }

        private void DeleteCommodityCode()
        {
            // Nothing is deleted unless the user confirms.
            var deletingUserConfirmed = UserNotification.AskUserConfirmation(
                "Confirm Delete Commodity Code",
                "Are you sure you want to delete the commodity code '"  + SelectedCommodityCode.Description + "'?"
                );

            if (!deletingUserConfirmed) return;

            // The order matters: the store delete runs first. Only if it returns without throwing
            // is the deletion posted on the bus and the code removed from the list, so a failed
            // delete leaves the list unchanged.
            try
            {
                _viewModelDataAdapter.DeleteCommodityCode(SelectedCommodityCode.Id, this);
                _messageBus.PostNotification(CommodityCodeDeletedMessage, SelectedCommodityCode);
                CommodityCodes.Remove(SelectedCommodityCode);
            }
            catch (IXTETOR.Exceptions.IXTETORReferentialIntegrityViolationException)
            {
                // A referential integrity violation means products still use the code, so the user
                // is told why and the code stays. Other exceptions are not caught here.
                UserNotification.PresentErrorMessageToUser(
                    "Cannot Delete Commodity Code",
                    "The commodity code '" + 
                    SelectedCommodityCode.Description + 
                    "' cannot be deleted as it is being used by one or more products." + 
                    System.Environment.NewLine + 
                    System.Environment.NewLine + 
                    "You can only delete a commodity code if it isn't assigned to any products.");   
            }
        }


        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public void Update(string message, object parm)
        {
            // Handles only the added-code topic. The payload must be a ProductCommodityCode or the
            // cast throws, and the code is inserted at its description position rather than
            // appended.
            if (message == "CommodityCodeAddedMessage")
            {
                var commodityCode = (IXTETOR.db.ProductCommodityCode) parm;
                CommodityCodes.Insert(IndexOfCommodityCode(commodityCode.Description), commodityCode);
            }
        }

        /// <summary>
        /// Returns the index of the first entry whose Description sorts at or after the given one,
        /// using string.CompareTo's culture-sensitive order, or Count if none does. For example,
        /// with Apple and Cherry in the list and Banana added, Apple sorts below and the index
        /// moves to 1, then Cherry sorts above, so Banana goes in at 1. An equal description lands
        /// before the existing one. The list stays ordered only if it was already ordered by
        /// description.
        /// </summary>
        private int IndexOfCommodityCode(string description)
        {
            var currentIndex = 0;

            while (currentIndex < CommodityCodes.Count)
            {
                if (CommodityCodes[currentIndex].Description.CompareTo(description) >= 0) break;
                currentIndex++;
            }

            return currentIndex;
        }


        public override void SetWindowTitle()
        {
            WindowTitle = "Edit Product Commodity Codes";
        }


        public override void Dispose()
        {
            // Removes the subscription made in the constructor, so the bus stops calling Update.
            _messageBus.Unsubscribe("CommodityCodeAddedMessage", this);
        }


        /// <summary>
        /// Only the synchronous load path is supported.
        /// </summary>
        public override System.Threading.Tasks.Task LoadDataFromModelAsync()
        {
            throw new System.NotSupportedException();
        }

        public override System.Threading.Tasks.Task SaveDataToModelAsync()
        {
            throw new System.NotSupportedException();
        }
    }
}
