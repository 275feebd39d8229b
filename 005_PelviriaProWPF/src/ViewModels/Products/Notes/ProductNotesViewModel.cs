/*
 * Exposes a product's notes text for editing, with a data adapter copying it from the product and
 * back. Edits set HasChanges, and saving copies the text into the product on a thread-pool thread.
 */
using System;
using System.Threading.Tasks;
using IXTETOR.db;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Products.Notes
{
    public class ProductNotesViewModel : ViewModelBase
    {
        private readonly IProductNotesViewModelDataAdapter<ProductNotesViewModel> _viewModelDataAdapter;
        private string _notes;

        public ProductNotesViewModel(Product product, IProductNotesViewModelDataAdapter<ProductNotesViewModel> viewModelDataAdapter, IAttributeValidator attributeValidator)
            : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;

            // Product must be assigned before loading, since the adapter reads its comments.
            Product = product;
            LoadDataFromModel();
            // Loading goes through the Notes setter, which sets HasChanges; clearing it here means
            // a freshly opened view shows no unsaved changes.
            HasChanges = false;

            HelpButtonUrl = "https://www.productvendor.example/Help/products-product-details-notes";
        }

        public ProductNotesViewModel()
        {
        }

        #region Properties
        public Product Product { get; set; }

        public string Notes
        {
            get { return _notes; }
            set
            {
                // Assigning the same text neither marks changes nor raises a notification.
                if (value == _notes) return;
                _notes = value;
                HasChanges = true;
                OnPropertyChanged();
            }
        }
        #endregion

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override Task LoadDataFromModelAsync()
        {
            throw new NotImplementedException();
        }

        public override async Task SaveDataToModelAsync()
        {
            // The adapter copies Notes into Product.Comments; the returned task completes once
            // that copy is done.
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }

        public override void SetWindowTitle()
        {
            throw new NotImplementedException();
        }
    }
}
