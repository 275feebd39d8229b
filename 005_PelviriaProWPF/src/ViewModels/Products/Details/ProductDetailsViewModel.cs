/*
 * Holds the general details of a product being added or edited: description, manufacturer,
 * category, subcategory, supplier, stock codes, EAN and publish flag. The constructor loads the
 * lookup lists and the product's current values through the adapter, may then override the
 * category and subcategory from the ids it is given, clears HasChanges and marks itself
 * Initialised. Choosing a category fetches that category's subcategories and clears the
 * subcategory choice. Manufacturer add, edit and delete messages from the bus keep the
 * Manufacturers list current until Dispose unsubscribes. Saving runs the adapter on a background
 * thread to copy the values onto the Product.
 */
using System;
using IXTETOR;
using System.Collections.ObjectModel;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.User;
using Pelviria.WinForms;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products.Details
{
    public class ProductDetailsViewModel : ViewModelBase, IMessageBusSubscriber
    {
        private readonly IProductDetailsViewModelDataAdapter<ProductDetailsViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private string _description;
        private Manufacturer _selectedManufacturer;
        private ProductCategory _selectedCategory;
        private ProductSubcategory _selectedSubcategory;
        private ObservableCollection<ProductSubcategory> _subcategories;
        private Supplier _selectedSupplier;
        private string _supplierStockNo;
        private string _ourStockCode;
        private string _manuStockCode;
        private string _eanNo;
        private bool _publish;
        /// <summary>
        /// Both command fields are created on the first read of their command property and reused
        /// after that.
        /// </summary>
        private RelayCommand _viewManufacturersCommand;
        private RelayCommand _viewSupplierCommand;

        public ProductDetailsViewModel(Product product, int initialCategoryId, int initialSubcategoryId, IProductDetailsViewModelDataAdapter<ProductDetailsViewModel> viewModelDataAdapter, IPelviriaUser user, IViewFactory viewFactory, IUserNotification userNotification, IMessageBus messageBus, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;
            // These three subscriptions route bus messages to Update; Dispose removes the same
            // three.
            _messageBus.Subscribe("ManufacturerEditedMessage", this);
            _messageBus.Subscribe("ManufacturerAddedMessage", this);
            _messageBus.Subscribe("ManufacturerDeletedMessage", this);
            Product = product;
            User = user;
            // Lookup lists have to exist before LoadDataFromModel, which selects items out of
            // them.
            _viewModelDataAdapter.LoadLookupData(this);
            _viewModelDataAdapter.LoadDataFromModel(this);
            // A nonzero initialCategoryId overrides the category loaded from the product; the
            // SelectedCategory setter then replaces Subcategories and clears SelectedSubcategory.
            if (initialCategoryId != 0)
            {
                SelectedCategory = Categories.FirstOrDefault(x => x.CategoryId == initialCategoryId);
            }
            if (initialSubcategoryId != 0)
            {
                // Searches whatever subcategory list is current, so when both ids are given the
                // subcategory is found only if it belongs to the initial category.
                SelectedSubcategory = Subcategories?.FirstOrDefault(x => x.SubCategoryId == initialSubcategoryId);
            }

            // With only a category id, for example (5, 0), the first subcategory whose CategoryId
            // is 5 is chosen, since setting the category above left the subcategory empty.
            if (initialCategoryId != 0 && initialSubcategoryId == 0)
            {
                SelectedSubcategory = Subcategories?.FirstOrDefault(x => x.CategoryId == SelectedCategory.CategoryId);
            }
            // Every setter above sets HasChanges, so it is cleared to show the freshly loaded
            // state as unmodified.
            HasChanges = false;
            HelpButtonUrl = "https://www.vendor-help.example/Help/products-product-details";
            // Set last, once all loading and selection in the constructor has completed.
            Initialised = true;
        }

        public ProductDetailsViewModel()
        {

        }

        public IPelviriaUser User { get; set; }

        public Product Product { get; set; }

        public bool Initialised { get; set; }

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
                // Trimmed and passed through StripControlChars before it is stored; the stock code
                // and EAN setters below treat their input the same way.
                _description = value.Trim().StripControlChars();
                HasChanges = true;
                OnPropertyChanged("Description");
            }
        }

        [Required(ErrorMessage = "Please select a Manufacturer.")]
        public Manufacturer SelectedManufacturer
        {
            get => _selectedManufacturer;
            set
            {
                if (Equals(value, _selectedManufacturer))
                {
                    return;
                }
                _selectedManufacturer = value;
                HasChanges = true;
                OnPropertyChanged("SelectedManufacturer");
            }
        }

        public ObservableCollection<Manufacturer> Manufacturers { get; set; }

        [Required(ErrorMessage = "Please select a Product Category.")]
        public ProductCategory SelectedCategory
        {
            get => _selectedCategory;
            set
            {
                if (Equals(value, _selectedCategory))
                {
                    return;
                }
                _selectedCategory = value;
                HasChanges = true;
                OnPropertyChanged("SelectedCategory");   
                // Every category change loads a new list from the adapter, an empty one when the
                // category is null, and drops the subcategory because it belonged to the previous
                // category.
                Subcategories = new ObservableCollection<ProductSubcategory>(_viewModelDataAdapter.GetSubcategories(SelectedCategory?.CategoryId));
                SelectedSubcategory = null;
            }
        }

        public ObservableCollection<ProductCategory> Categories { get; set; }

        [Required(ErrorMessage = "Please select a Product Subcategory.")]
        public ProductSubcategory SelectedSubcategory
        {
            get => _selectedSubcategory;
            set
            {
                if (Equals(value, _selectedSubcategory))
                {
                    return;
                }
                _selectedSubcategory = value;
                HasChanges = true;
                OnPropertyChanged("SelectedSubcategory");
            }
        }

        public ObservableCollection<ProductSubcategory> Subcategories
        {
            get => _subcategories;
            set
            {
                // ObservableCollection compares by reference, so each list fetched on a category
                // change counts as a change and sets HasChanges.
                if (Equals(value, _subcategories))
                {
                    return;
                }
                _subcategories = value;
                HasChanges = true;
                OnPropertyChanged("Subcategories");
            }
        }

        [Required(ErrorMessage = "Please select a Supplier.")]
        public Supplier SelectedSupplier
        {
            get => _selectedSupplier;
            set
            {
                if (Equals(value, _selectedSupplier))
                {
                    return;
                }
                _selectedSupplier = value;
                HasChanges = true;
                OnPropertyChanged("SelectedSupplier");
            }
        }

        public ObservableCollection<Supplier> Suppliers { get; set; }

        [Display(Name = "Supplier Stock No")]
        [MaxLength(50)]
        public string SupplierStockNo
        {
            get => _supplierStockNo;
            set
            {
                if (value == _supplierStockNo)
                {
                    return;
                }
                _supplierStockNo = value.Trim().StripControlChars();
                HasChanges = true;
                OnPropertyChanged("SupplierStockNo");
            }
        }

        [Display(Name = "OurStockCode")]
        [MaxLength(50)]
        public string OurStockCode
        {
            get => _ourStockCode;
            set
            {
                if (value == _ourStockCode)
                {
                    return;
                }
                _ourStockCode = value.Trim().StripControlChars();
                HasChanges = true;
                OnPropertyChanged("OurStockCode");
            }
        }

        [Display(Name = "Manu. Stock Code")]
        [MaxLength(50)]
        public string ManuStockCode
        {
            get => _manuStockCode;
            set
            {
                if (value == _manuStockCode)
                {
                    return;
                }
                _manuStockCode = value.Trim().StripControlChars();
                HasChanges = true;
                OnPropertyChanged("ManuStockCode");
            }
        }

        [Display(Name = "EAN No.")]
        [MaxLength(50)]
        public string EANNo
        {
            get => _eanNo;
            set
            {
                if (value == _eanNo)
                {
                    return;
                }
                _eanNo = value.Trim().StripControlChars();
                HasChanges = true;
                OnPropertyChanged("EANNo");
            }
        }

        public bool Publish
        {
            get => _publish;
            set
            {
                if (value == _publish)
                {
                    return;
                }
                _publish = value;
                HasChanges = true;
                OnPropertyChanged("Publish");
            }
        }

        public ICommand ViewManufacturersCommand
        {
            // Can always execute; opens the manufacturers window.
            get { return _viewManufacturersCommand ?? (_viewManufacturersCommand = new RelayCommand(ViewManufacturers, () => true)); }
        }

        private void ViewManufacturers()
        {
            // The form is shown modally and starts on the current manufacturer when one is
            // selected; ShowDialog returns only when it closes.
            frmManufacturers frmManufacturers = _viewFactory.CreateManufacturersView();
            if (SelectedManufacturer != null)
            {
                frmManufacturers.ManufacturerId = SelectedManufacturer.ManufacturerId;
            }
            frmManufacturers.ShowDialog();
        }

        public ICommand ViewSupplierCommand
        {
            // Can execute only while a supplier is selected, which ViewSupplier depends on because
            // it reads SelectedSupplier.SupplierId.
            get { return _viewSupplierCommand ?? (_viewSupplierCommand = new RelayCommand(ViewSupplier, () => SelectedSupplier != null)); }
        }

        private void ViewSupplier()
        {
            // Only the supplier id is sent; whichever bus subscriber handles this message decides
            // how the supplier is shown.
            _messageBus.PostNotification("ViewLaunchSupplierDetailsMessage", SelectedSupplier.SupplierId);
        }

        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }

        /// <summary>
        /// Bus callback; for each of the three manufacturer messages handled, parm is the
        /// manufacturer id as a boxed int.
        /// </summary>
        public void Update(string message, object parm)
        {
            switch (message)
            {
                case "ManufacturerEditedMessage":
                {
                    Manufacturer editedManufacturer = _viewModelDataAdapter.GetManufacturerById((int)parm);
                    // Only the Name of the matching list entry changes; the object stays the same,
                    // so a selected manufacturer stays selected.
                    Manufacturers.FirstOrDefault(x => x.ManufacturerId == (int)parm).Name = editedManufacturer.Name;
                    break;
                }
                case "ManufacturerAddedMessage":
                {
                    Manufacturer newManufacturer = _viewModelDataAdapter.GetManufacturerById((int)parm);
                    // Walks forward to the first entry whose name does not sort before the new
                    // one, so a list already in name order stays ordered: adding "Beta" to
                    // ["Alpha", "Gamma"] stops at index 1. CompareTo uses culture-sensitive string
                    // comparison.
                    int indexToInsertAt = 0;
                    while (indexToInsertAt < Manufacturers.Count && Manufacturers[indexToInsertAt].Name.CompareTo(newManufacturer.Name) < 0) indexToInsertAt++;
                    Manufacturers.Insert(indexToInsertAt, newManufacturer);
                    break;
                }
                case "ManufacturerDeletedMessage":
                {
                    // When no entry has that id, FirstOrDefault yields null and Remove has nothing
                    // to remove.
                    Manufacturers.Remove(Manufacturers.FirstOrDefault(x => x.ManufacturerId == (int)parm));
                    break;
                }
            }
        }

        /// <summary>
        /// Raised by FocusDefaultControl with null event args; a view can handle it to move
        /// keyboard focus.
        /// </summary>
        public event EventHandler OnFocusDefaultControl;

        public void FocusDefaultControl()
        {
            OnFocusDefaultControl?.Invoke(this, null);
        }

        /// <summary>
        /// Removes the three subscriptions made in the constructor.
        /// </summary>
        public override void Dispose()
        {
            _messageBus.Unsubscribe("ManufacturerEditedMessage", this);
            _messageBus.Unsubscribe("ManufacturerAddedMessage", this);
            _messageBus.Unsubscribe("ManufacturerDeletedMessage", this);
        }

        /// <summary>
        /// Loading is done through the adapter in the constructor, so these overrides are empty.
        /// </summary>
        public override void LoadDataFromModel()
        {
        }

        public override Task LoadDataFromModelAsync()
        {
            return Task.CompletedTask;
        }

        public override void SetWindowTitle()
        {
        }
    }
}
