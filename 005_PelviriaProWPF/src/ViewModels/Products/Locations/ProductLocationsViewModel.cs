/*
 * Backs a dialog for maintaining product locations. It holds the loaded list and the current
 * selection, and its add, rename and delete commands first prompt the user. Each command then
 * hands the change to the data adapter and posts a named notification on the message bus carrying
 * the affected location. The adapter does both the store write and the list updates, reading and
 * writing this view model's Locations and SelectedLocation. The view model and adapter therefore
 * share that state instead of passing results back.
 */
using System;
using System.Collections.ObjectModel;
using System.Threading.Tasks;
using System.Windows.Input;
using IXTETOR;
using IXTETOR.db;
using static IXTETOR.Exceptions;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Products.Locations
{
    public class ProductLocationsViewModel : ViewModelBase
    {
        /// <summary>
        /// Names under which add, rename and delete notifications are posted; each post carries the
        /// affected location as its payload.
        /// </summary>
        private const string LocationEditedMessage = "ProductLocationEdited";
        private const string LocationAddedMessage = "ProductLocationAdded";
        private const string LocationDeletedMessage = "ProductLocationDeleted";
        /// <summary>
        /// Performs the store writes and updates Locations and SelectedLocation on this instance,
        /// which is passed in on every call.
        /// </summary>
        private readonly IProductLocationsViewModelDataAdapter<ProductLocationsViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private ProductLocation _selectedLocation;
        private RelayCommand _addProductLocationCommand;
        private RelayCommand _renameProductLocationCommand;
        private RelayCommand _deleteProductLocationCommand;

        public ProductLocationsViewModel(
            int selectedLocationId,
            IProductLocationsViewModelDataAdapter<ProductLocationsViewModel> viewModelDataAdapter,
            IViewFactory viewFactory,
            IMessageBus messageBus,
            IUserNotification userNotification,
            IAttributeValidator attributeValidator) :
            base(attributeValidator)
        {
            // Must be set before LoadDataFromModel, because the adapter reads it to choose the
            // initial selection; zero means no preselection.
            InitialSelectedLocationId = selectedLocationId;
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;

            // Replaces Locations with a fresh collection from the store, so it needs the adapter
            // field assigned above.
            LoadDataFromModel();
            SetWindowTitle();
        }

        /// <summary>
        /// Leaves every dependency unassigned and loads nothing.
        /// </summary>
        public ProductLocationsViewModel()
        {
        }

        #region Properties

        public int InitialSelectedLocationId { get; set; }

        public ProductLocation SelectedLocation
        {
            get { return _selectedLocation; }
            set
            {
                // Skips the change notification when the same location is assigned again; the
                // rename and delete commands decide whether they can run by reading this property.
                if (Equals(value, _selectedLocation)) return;
                _selectedLocation = value;
                OnPropertyChanged();
            }
        }

        public ObservableCollection<ProductLocation> Locations { get; set; }

        #endregion

        #region Commands

        public ICommand AddProductLocationCommand
        {
            // Always executable; the lazy assignment makes every read return the same command
            // instance.
            get { return _addProductLocationCommand ?? (_addProductLocationCommand = new RelayCommand(AddProductLocation, () => true)); }
        }

        private void AddProductLocation()
        {
            var view = _viewFactory.CreateStringPromptDialogueView(string.Empty, 255, "Add Product location", "Product location", @"/Pelviria.Pro.WPF;component/Images/48/earth_location.png");

            var dialogResult = view.ShowDialog();

            // Only an explicit true result from the dialog proceeds; any other result leaves the
            // list and the store unchanged.
            if (dialogResult == true)
            {
                string value = view.ViewModel.Value;
                // The adapter inserts the new location in sort position and selects it, so
                // SelectedLocation on the next line is the location just added.
                _viewModelDataAdapter.AddProductLocation(value, this);
                _messageBus.PostNotification(LocationAddedMessage, SelectedLocation);
            }
        }

        public ICommand RenameProductLocationCommand
        {
            // Enabled only while a location is selected, since the rename reads SelectedLocation's
            // description and id.
            get { return _renameProductLocationCommand ?? (_renameProductLocationCommand = new RelayCommand(RenameProductLocation, () => SelectedLocation != null)); }
        }

        private void RenameProductLocation()
        {
            // The prompt starts with the current description.
            var view = _viewFactory.CreateStringPromptDialogueView(SelectedLocation.Description, 255, "Rename Product location", "Product location", @"/Pelviria.Pro.WPF;component/Images/48/earth_location.png");

            var dialogResult = view.ShowDialog();

            if (dialogResult == true)
            {
                string value = view.ViewModel.Value;

                // An unchanged name returns here, so neither the store nor the message bus is
                // touched.
                if (value == SelectedLocation.Description)
                {
                    return;
                }

                // The adapter writes the store and then changes the Description of the Locations
                // entry with this id; the selected location is posted after that update.
                _viewModelDataAdapter.EditProductLocation(value, SelectedLocation.LocationId, this);
                _messageBus.PostNotification(LocationEditedMessage, SelectedLocation);
            }
        }

        public ICommand DeleteProductLocationCommand
        {
            // Same selection requirement as rename, since the delete reads SelectedLocation.
            get { return _deleteProductLocationCommand ?? (_deleteProductLocationCommand = new RelayCommand(DeleteProductLocation, () => SelectedLocation != null)); }
        }

        private void DeleteProductLocation()
        {
            // Declining the confirmation ends here with nothing deleted.
            if (!UserNotification.AskUserConfirmation("Confirm Delete Location", "Are you sure you want to delete the product location '" + SelectedLocation.Description + "'?"))
            {
                return;
            }

            try
            {
                // Store delete, notification and list removal run in this order, so an exception
                // from the store delete skips the other two.
                _viewModelDataAdapter.DeleteProductLocation(SelectedLocation.LocationId, this);
                _messageBus.PostNotification(LocationDeletedMessage, SelectedLocation);
                Locations.Remove(SelectedLocation);
            }
            catch (IXTETORReferentialIntegrityViolationException)
            {
                // Raised by the store delete when the location is still in use; the list keeps the
                // entry and no notification is posted. Any other exception type propagates to the
                // caller.
                UserNotification.PresentErrorMessageToUser("Cannot Delete Product Location", "The product location '" + SelectedLocation.Description + "' cannot be deleted as it is being used by one or more products." + System.Environment.NewLine + System.Environment.NewLine + "You can only delete a product location if it isn't assigned to any products.");
            }
        }

        #endregion

        public override void LoadDataFromModel()
        {
            // The adapter replaces Locations and, when InitialSelectedLocationId is non-zero,
            // selects the matching entry.
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override Task LoadDataFromModelAsync()
        {
            throw new NotImplementedException();
        }

        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {
            });
        }

        public override void SetWindowTitle()
        {
            WindowTitle = "Edit Product Locations";
        }
    }
}
