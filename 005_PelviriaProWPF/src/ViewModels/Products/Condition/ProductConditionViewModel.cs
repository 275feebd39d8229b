/*
 * Edits a product's condition, chosen from a lookup list, together with free-text notes. The
 * constructor has the adapter fill the list first and then select the product's current condition
 * and notes, and finally clears HasChanges because filling those properties set it. Saving runs
 * the adapter on a background thread, and the adapter only writes the selection and notes back
 * onto the shared Product object.
 */
using System;
using System.Collections.ObjectModel;
using System.Threading.Tasks;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using IXTETOR.db;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products.Condition
{
    public class ProductConditionViewModel : ViewModelBase
    {
        private readonly IProductConditionViewModelDataAdapter<ProductConditionViewModel> _viewModelDataAdapter;
        private ProductCondition _selectedProductCondition;
        private string _notes;
        public ProductConditionViewModel(Product product, IProductConditionViewModelDataAdapter<ProductConditionViewModel> viewModelDataAdapter, IUserNotification userNotification, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            UserNotification = userNotification;
            Product = product;
            // Must run first: LoadDataFromModel searches ProductConditions, which stays null until
            // this call fills it.
            _viewModelDataAdapter.LoadLookupData(this);
            _viewModelDataAdapter.LoadDataFromModel(this);
            // The setters called during loading mark the view model changed, so the flag is reset
            // to show the loaded state as unmodified.
            HasChanges = false;
            HelpButtonUrl = "https://www.vendor-help.example/Help/products-product-details-condition";
        }

        public ProductConditionViewModel()
        {

        }

        public Product Product { get; set; }

        public ProductCondition SelectedProductCondition
        {
            get => _selectedProductCondition;
            set
            {
                // Equals on the entity decides whether the selection changed; choosing the same
                // item again raises no notification and leaves HasChanges as it was.
                if (Equals(value, _selectedProductCondition))
                {
                    return;
                }
                _selectedProductCondition = value;
                HasChanges = true;
                OnPropertyChanged("SelectedProductCondition");
            }
        }

        public ObservableCollection<ProductCondition> ProductConditions { get; set; }

        public string Notes
        {
            get => _notes;
            set
            {
                if (value == _notes)
                {
                    return;
                }
                // Stored as typed, without trimming.
                _notes = value;
                HasChanges = true;
                OnPropertyChanged("Notes");
            }
        }

        /// <summary>
        /// Loading is done through the adapter in the constructor, so this override is empty.
        /// </summary>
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
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }

        public override void SetWindowTitle()
        {
        }
    }
}
