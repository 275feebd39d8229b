/*
 * Runs the assembly editor for one product. It holds the product and the shared pricing and
 * stock-control view models, and hands loading, saving, adding, copying and deleting to a data
 * adapter, passing this view model in most of those calls. The constructor loads data, hooks the
 * pricing view model's version-change event and computes cost price, then clears the change flags
 * so that building the editor does not count as an edit. Most editing commands are disabled while
 * the selected version has related orders. Adding a SKU may first ask which version to use, then
 * takes the assembly or plain-product path, recalculates cost and raises an event for the view's
 * code-behind.
 */
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.ViewModels.Products.Shared;
using Pelviria.Pro.WPF.Views.Products.AssemblyEditor;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.User;
using Pelviria.WinForms.Products;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using IXTETOR.DAL.Interfaces;
using IXTETOR.db;

namespace Pelviria.Pro.WPF.ViewModels.Products.Assembly
{
    public class ProductAssemblyEditorViewModel : ViewModelBase
    {
        /// <summary>
        /// Does the model reads and writes for this editor; most of its calls receive this view
        /// model as the object to work on.
        /// </summary>
        private readonly IProductAssemblyEditorViewModelDataAdapter<ProductAssemblyEditorViewModel> _viewModelDataAdapter;
        /// <summary>
        /// Checked before a version is deleted; when AllConditionsMet returns false the delete
        /// stops before the user is asked to confirm.
        /// </summary>
        private readonly IAssemblyVersionDeletionGuard _assemblyVersionDeletionGuard;
        private readonly IViewFactory _viewFactory;
        /// <summary>
        /// Read only in AddProduct, where it sets the same-sell-price default for the first version
        /// added.
        /// </summary>
        private readonly IConfigDynamic _config;
        private readonly IMessageBus _messageBus;
        private string _description;
        private RelayCommand _openProductsWindowCommand;
        private RelayCommand _pickProductCommand;
        private RelayCommand _editAssemblyVersionCommand;
        private RelayCommand _copyAssemblyVersionCommand;
        private RelayCommand _deleteAssemblyVersionCommand;
        /// <summary>
        /// The item that DeleteAssemblyItemCommand passes to the adapter for removal.
        /// </summary>
        private AssembliesPricingSharedViewModel.AssemblyItem _selectedAssemblyItem;
        private RelayCommand _deleteAssemblyItemCommand;
        private RelayCommand _viewRelatedAssembliesCommand;
        private RelayCommand _viewRelatedOrdersCommand;

        /// <summary>
        /// The owner handle is stored and later passed to the related-assemblies and related-orders
        /// views.
        /// </summary>
        public ProductAssemblyEditorViewModel(Product product,
            IProductAssemblyEditorViewModelDataAdapter<ProductAssemblyEditorViewModel> viewModelDataAdapter,
            IAssembliesPricingSharedViewModel sharedPricingViewModel,
            IAssembliesStockControlSharedViewModel sharedStockControlViewModel,
            IAssemblyVersionDeletionGuard assemblyVersionDeletionGuard, IPelviriaUser user, IViewFactory viewFactory,
            IUserNotification userNotification, IConfigDynamic config, IMessageBus messageBus, IAttributeValidator attributeValidator,
            int winFormOwnerHandle) : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            SharedStockControlViewModel = sharedStockControlViewModel;
            _assemblyVersionDeletionGuard = assemblyVersionDeletionGuard;
            SharedPricingViewModel = sharedPricingViewModel;
            _viewFactory = viewFactory;
            _config = config;
            _messageBus = messageBus;
            UserNotification = userNotification;
            User = user;
            WinFormOwnerHandle = winFormOwnerHandle;
            Product = product;
            // Runs after every field and property above is assigned, because the adapter receives
            // this instance in whatever state it has at that point.
            LoadDataFromModel();
            // Subscribed after loading, so the description and its read-only suffix follow each
            // change of the selected version.
            SharedPricingViewModel.OnSelectedAssemblyVersionChanged += SharedPricingViewModelOnOnSelectedAssemblyVersionChanged;
            SharedPricingViewModel.CalculateCostPrice();
            HelpButtonUrl = "https://help.vendor.example/Help/products-product-details-assemblies";
            // Needs both Product and the loaded selected version, so it must come after
            // LoadDataFromModel.
            UpdateDescription();
            
            // Both flags are cleared last, after loading and the first cost calculation, which may
            // have set them.
            HasChanges = false;
            SharedPricingViewModel.HasChanges = false;
        }

        private void SharedPricingViewModelOnOnSelectedAssemblyVersionChanged(object sender, EventArgs e)
        {
            UpdateDescription();
        }

        //Default Constructor for Design-Time Data
        public ProductAssemblyEditorViewModel()
        {
        }

        public int WinFormOwnerHandle { get; }
        public IPelviriaUser User { get; set; }
        public Product Product { get; set; }
        public string Description
        {
            get => _description;
            set
            {
                // Skips the change notification when the text is unchanged.
                if (value == _description) return;
                _description = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// For a product described as "Widget" whose selected version has related orders, this
        /// gives "Widget Assembly (Read only)". With no selected version, the null-conditional
        /// check yields false and no suffix is added.
        /// </summary>
        public void UpdateDescription()
        {
            string description = $"{Product.Description} Assembly";
            if (SharedPricingViewModel.SelectedAssemblyVersion?.HasRelatedOrders ?? false) description += " (Read only)";
            Description = description;
        }

        /// <summary>
        /// Rebuilt on every read and raises no change notification of its own; it is an empty
        /// string unless the selected version has related orders.
        /// </summary>
        public string DescriptionToolTip {
            get
            {
                string toolTip = string.Empty;
                if (SharedPricingViewModel.SelectedAssemblyVersion?.HasRelatedOrders ?? false) toolTip = "Assembly version is read only because it has been used on one or more orders.";
                return toolTip;
            }
        }

        public IAssembliesPricingSharedViewModel SharedPricingViewModel { get; set; }

        public IAssembliesStockControlSharedViewModel SharedStockControlViewModel { get; set; }
        
        /// <summary>
        /// Not subscribed anywhere in this class; any property change on a version it is attached
        /// to marks the editor as changed.
        /// </summary>
        public void AssemblyVersionOnPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            HasChanges = true;
        }

        /// <summary>
        /// On a removal it unhooks the item at index 0 of OldItems, so that item stops triggering
        /// cost recalculation and quantity updates. Every action, removal or not, ends in a cost
        /// recalculation.
        /// </summary>
        public void AssemblyItemsOnCollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
            if (e.Action == NotifyCollectionChangedAction.Remove)
            {
                AssembliesPricingSharedViewModel.AssemblyItem assemblyItem =
                    e.OldItems[0] as AssembliesPricingSharedViewModel.AssemblyItem;

                if (assemblyItem != null)
                {
                    assemblyItem.PropertyChanged -= AssemblyItemOnPropertyChanged;
                    assemblyItem.OnQtyChanged -= AssemblyItemOnOnQtyChanged;
                }
            }

            SharedPricingViewModel.CalculateCostPrice();
        }

        /// <summary>
        /// Any property change on an item recomputes cost price, whichever property it was.
        /// </summary>
        public void AssemblyItemOnPropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            SharedPricingViewModel.CalculateCostPrice();

        }

        #region OpenProductsWindowCommand

        public ICommand OpenProductsWindowCommand
        {
            get { 
                // Created on first access and reused afterwards; it can always execute.
                return _openProductsWindowCommand ?? (_openProductsWindowCommand = 
                           new RelayCommand(
                               OpenProductsWindow, 
                               () => true));
            }
        }
        
        private void OpenProductsWindow()
        {
            // Posts the message with no payload; opening the window is left to whatever handles it
            // on the bus.
            _messageBus.PostNotification("ViewLaunchProductsWindowMessage", null);
        }
        #endregion OpenProductsWindow

        #region PickProductCommand
        public ICommand PickProductCommand {
            get
            {
                // Disabled when the selected version has related orders. With no selected version
                // the check yields false, so the command is enabled.
                return _pickProductCommand ?? (_pickProductCommand = 
                           new RelayCommand(
                               PickProduct, 
                               () => !(SharedPricingViewModel.SelectedAssemblyVersion?.HasRelatedOrders ?? false)));
            }
        }

        private void PickProduct()
        {
            frmOrderStockPicker stockPicker = _viewFactory.CreateProductPickerView(false);
            // Only an OK result adds the chosen SKU; any other result does nothing.
            if (stockPicker.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                AddProduct(stockPicker.SKU);
            }
        }

        #endregion PickProductCommand

        #region EditAssemblyVersionCommand

        public ICommand EditAssemblyVersionCommand
        {
            get
            {
                // Enabled as soon as at least one assembly version exists.
                return _editAssemblyVersionCommand ?? (_editAssemblyVersionCommand = 
                           new RelayCommand(
                               EditAssemblyVersion, 
                               () => SharedPricingViewModel.AssemblyVersions.Any()));
            }
        }

        private void EditAssemblyVersion()
        {
            // The prompt starts with the current description and accepts at most 255 characters.
            Pelviria.WPF.Framework.Views.StringPromptDialogueView stringPromptDialogueView =
                _viewFactory.CreateStringPromptDialogueView(SharedPricingViewModel.SelectedAssemblyVersion.Description,
                    255, "Rename Assembly Version", "Version Description",
                    "/Pelviria.Pro.WPF;component/Images/48/gearwheels.png");

            // GetValueOrDefault treats a null dialog result the same as a cancel.
            if (stringPromptDialogueView.ShowDialog().GetValueOrDefault())
            {
                string newValue = stringPromptDialogueView.ViewModel.Value;
                SharedPricingViewModel.SelectedAssemblyVersion.Description = newValue;
            }
        }

        #endregion EditAssemblyVersionCommand

        #region CopyAssemblyVersionCommand
        
        public ICommand CopyAssemblyVersionCommand
        {
            get
            {
                return _copyAssemblyVersionCommand ?? (_copyAssemblyVersionCommand = 
                           new RelayCommand(
                               CopyAssemblyVersion, 
                               () => SharedPricingViewModel.AssemblyVersions.Any()));
            }
        }

        private void CopyAssemblyVersion()
        {
            // The prompt starts empty; the text entered becomes the description of the new copy.
            Pelviria.WPF.Framework.Views.StringPromptDialogueView stringPromptDialogueView =
                _viewFactory.CreateStringPromptDialogueView(string.Empty,
                    255, "Copy Assembly Version", "Version Description",
                    "/Pelviria.Pro.WPF;component/Images/48/gearwheels.png");

            if (stringPromptDialogueView.ShowDialog().GetValueOrDefault())
            {
                string newValue = stringPromptDialogueView.ViewModel.Value;
                // The adapter copies the selected version under the new description, and the copy
                // it returns becomes the selected version.
                SharedPricingViewModel.SelectedAssemblyVersion = 
                    _viewModelDataAdapter.CopyProductAssemblyVersion(
                        SharedPricingViewModel.SelectedAssemblyVersion, newValue, this);
            }
        }
        #endregion
        
        #region DeleteAssemblyVersionCommand

        public ICommand DeleteAssemblyVersionCommand
        {
            get
            {
                return _deleteAssemblyVersionCommand ?? (_deleteAssemblyVersionCommand = 
                           new RelayCommand(
                               DeleteAssemblyVersion, 
                               () => !(SharedPricingViewModel.SelectedAssemblyVersion?.HasRelatedOrders ?? false)));
            }
        }

        private void DeleteAssemblyVersion()
        {
            // The order is guard, then confirmation, then delete; a refusal at either step returns
            // with nothing changed.
            if (!_assemblyVersionDeletionGuard.AllConditionsMet(this)) return;
            bool yesDelete = UserNotification.AskUserConfirmation("Delete Assembly Version",
                "Are you sure you want to delete the selected assembly version?");
            if (!yesDelete) return;

            _viewModelDataAdapter.DeleteSelectedAssemblyVersion(this);
        }
        #endregion

        #region DeleteAssemblyItemCommand
        public AssembliesPricingSharedViewModel.AssemblyItem SelectedAssemblyItem
        {
            get => _selectedAssemblyItem;
            set
            {
                // Equals copes with either side being null, and setting the same item again raises
                // no notification.
                if (Equals(value, _selectedAssemblyItem)) return;
                _selectedAssemblyItem = value;
                OnPropertyChanged();
            }
        }

        public ICommand DeleteAssemblyItemCommand
        {
            get
            {
                return _deleteAssemblyItemCommand ?? (_deleteAssemblyItemCommand = 
                           new RelayCommand(
                               DeleteAssemblyItem, 
                               () => !(SharedPricingViewModel.SelectedAssemblyVersion?.HasRelatedOrders ?? false)));
            }
        }
        private void DeleteAssemblyItem()
        {
            _viewModelDataAdapter.DeleteSelectedAssemblyItem(SelectedAssemblyItem,this);
        }
        #endregion

        #region ViewRelatedAssembliesCommand
        public ICommand ViewRelatedAssembliesCommand {
            get
            {
                return _viewRelatedAssembliesCommand ?? (_viewRelatedAssembliesCommand = 
                           new RelayCommand(
                               ViewRelatedAssemblies, 
                               () => true));
            }
        }
        private void ViewRelatedAssemblies()
        {
            // Opens a non-modal view for a one-element id list; 0 is used when no version is
            // selected.
            ProductsRelatedAssembliesView productsRelatedAssembliesView = _viewFactory.CreateProductsRelatedAssembliesView(new List<int>
            {
                SharedPricingViewModel.SelectedAssemblyVersion?.Id ?? 0
            },WinFormOwnerHandle);

            productsRelatedAssembliesView.Show();
        }
        #endregion

        #region ViewRelatedOrdersCommand
        public ICommand ViewRelatedOrdersCommand {
            get
            {
                // The inverse of the read-only rule: enabled only when the selected version has
                // related orders.
                return _viewRelatedOrdersCommand ?? (_viewRelatedOrdersCommand = 
                           new RelayCommand(
                               ViewRelatedOrders, 
                               () => SharedPricingViewModel.SelectedAssemblyVersion?.HasRelatedOrders ?? false));
            }
        }
        private void ViewRelatedOrders()
        {
            // Opens non-modally, using 0 as the id when nothing is selected.
            _viewFactory.CreateOrderPickerByAssemblyVersionView(SharedPricingViewModel.SelectedAssemblyVersion?.Id ?? 0, WinFormOwnerHandle).Show();
        }
        #endregion
        
        public void AddProduct(int sku)
        {
            try
            {
                // Applies only when no versions exist yet. The configuration then decides whether
                // all versions share one sell price, and if they do, cost changes also update the
                // sell price.
                if (!SharedPricingViewModel.AssemblyVersions.Any())
                {
                    SharedPricingViewModel.AllAssemblyVersionsUseSameSellPrice =
                        _config.ProductAssembliesVersionsUseSameSellPrice;
                    if (SharedPricingViewModel.AllAssemblyVersionsUseSameSellPrice)
                        SharedPricingViewModel.CostPriceChangesSellPrice = true;
                }

                // Throws OperationCanceledException if the user cancels the version picker; the
                // catch below then skips the rest of the method.
                int? assemblyId = GetProductDefaultAssemblyId(sku);

                // A null id sends the SKU down the plain-product path.
                if (IsAssembly(assemblyId))
                {
                    AddAssemblyToProduct(sku, assemblyId);
                }
                else
                {
                    AddProductToProduct(sku);
                }

                // Both flags are reset after the add, so the configuration-driven settings affect
                // only this one addition.
                SharedPricingViewModel.AllAssemblyVersionsUseSameSellPrice = false;
                SharedPricingViewModel.CostPriceChangesSellPrice = false;

                SharedPricingViewModel.CalculateCostPrice();

                // Raised even when the add was refused for a circular reference, because both add
                // paths catch that exception themselves.
                NotifyCodeBehindAssemblyAdded();
            }
            catch (OperationCanceledException)
            {
                //We drop out if the user presses No
            }
        }

        /// <summary>
        /// When the SKU has several active assembly versions, the user picks one. Otherwise the
        /// adapter supplies the default id, and null means the product has no assembly.
        /// </summary>
        private int? GetProductDefaultAssemblyId(int sku)
        {
            if (_viewModelDataAdapter.ProductHasMultipleActiveAssemblyVersions(sku))
            {
                AssemblyVersionsPickerView assemblyVersionsPickerView = _viewFactory.CreateAssemblyVersionsPickerView(sku);
                // A false result throws OperationCanceledException, which AddProduct catches to
                // abandon the whole add.
                if (assemblyVersionsPickerView.ShowDialog() == false)
                    throw new OperationCanceledException();

                return assemblyVersionsPickerView.ViewModel.SelectedAssembly.Id;
            }
            
            return _viewModelDataAdapter.GetProductDefaultAssemblyId(sku);
        }

        public bool IsAssembly(int? assemblyId)
        {
            return assemblyId.HasValue;
        }
        
        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
             // The adapter's save runs on a thread-pool thread through Task.Run, off the UI
             // thread.
             await Task.Run(() => { _viewModelDataAdapter.SaveDataToModel(this); });
        }

        private void AddAssemblyToProduct(int sku, int? assemblyId)
        {
            try
            {
                // The chosen version id is passed along with the SKU, so the adapter adds that
                // version rather than looking one up again.
                _viewModelDataAdapter.AddAssemblyToAssembly(sku, assemblyId,this);
            }
            catch (ProductAssemblyEditorViewModelDataAdapter.CircularReferenceException)
            {
                // Names both the SKU being added and this product's SKU, because a cycle arises
                // either when they are the same or when this product already sits inside that
                // assembly.
                UserNotification.PresentErrorMessageToUser("Cannot Add Assembly",
                    "An assembly cannot contain itself." + 
                    System.Environment.NewLine + System.Environment.NewLine +
                    $"Either you are attempting to add assembly {sku} to itself." +
                    System.Environment.NewLine + System.Environment.NewLine +
                    $"Or the product {Product.SKU} exists within the assembly of {sku}.");
            }
        }

        private void AddProductToProduct(int sku)
        {
            try
            {
                _viewModelDataAdapter.AddProductToAssembly(sku, this);
            }
            catch (ProductAssemblyEditorViewModelDataAdapter.CircularReferenceException)
            {
                // The plain-product path has only the self-containment case to report.
                UserNotification.PresentErrorMessageToUser("Cannot Add Product", "A product cannot contain itself.");
            }
        }

        public void AssemblyItemOnOnQtyChanged(object sender, EventArgs e)
        {
            // The sender is cast to an assembly item, and the adapter gets null if it is some
            // other type; the editor is marked changed afterwards either way.
            _viewModelDataAdapter.UpdateAssemblyItemQty(sender as AssembliesPricingSharedViewModel.AssemblyItem, this);
            HasChanges = true;
        }

        /// <summary>
        /// This method allows us to validate changes to child view models which do not participate
        /// in the standard save data to model async method.
        /// Currently this method is used to facilitate the user option to view related assemblies
        /// affected by changes to this assembly.
        /// </summary>
        public override bool ManualValidation()
        {
            var versionIds = new List<int>();

            //Build a list of version ids where the assembly version is marked with unsaved changes.
            foreach (var assemblyVersion in SharedPricingViewModel.AssemblyVersions)
            {
                if (assemblyVersion.HasChanges)
                {
                    versionIds.Add(assemblyVersion.Id);
                }
            }
            
            

            // Short-circuits in order: related assemblies are queried only if some version has
            // unsaved changes, and the user is asked only if that query returns any.
            if (versionIds.Any() &&
                _viewModelDataAdapter.GetRelatedAssembliesDtos(versionIds).Any() &&
                UserNotification.AskUserConfirmation("Changes to Related Assemblies",
                    "Changes to this assembly will cause other assemblies that contain this assembly to be updated.\r\n\r\nWould you like to see a list of affected assemblies?"))
            {
                // Validation passes only if the related-assemblies dialog closes with true; a
                // false or null result blocks the save.
                return _viewFactory.CreateProductsRelatedAssembliesView(versionIds, WinFormOwnerHandle).ShowDialog().GetValueOrDefault();
            }

            // Reached when no version changed, when no related assemblies exist, or when the user
            // declines to see them.
            return true;
        }



        /// <summary>
        /// Raised with the version being deleted as the sender, not this view model.
        /// </summary>
        public event EventHandler OnAssemblyVersionDeleted;

        public void NotifyCodeBehind(
            AssembliesPricingSharedViewModel.AssemblyVersion assemblyVersionToBeDeleted)
        {
            // A new EventArgs is passed rather than a shared empty instance; handlers read the
            // version from the sender.
            OnAssemblyVersionDeleted?.Invoke(assemblyVersionToBeDeleted, new EventArgs());
        }
        
        /// <summary>
        /// Raised with this view model as the sender at the end of every AddProduct call that is
        /// not cancelled.
        /// </summary>
        public event EventHandler OnAssemblyVersionAdded;

        public void NotifyCodeBehindAssemblyAdded()
        {
            OnAssemblyVersionAdded?.Invoke(this, new EventArgs());
        }
    }
}
