/*
 * Backs a supplier picker: Suppliers maps supplier id to name, SupplierId holds the choice, and
 * every SearchString edit is forwarded to the data adapter's LoadSearchResults along with this
 * view model for it to update. The constructor loads data through the adapter at once. OK is
 * enabled only while the chosen id is a key in the current Suppliers map.
 */
using System.Collections.Generic;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Suppliers
{
    /// <summary>
    /// Lists suppliers by id and name, narrowed by the search text; OK is allowed once one is picked.
    /// </summary>
    public class SupplierPickerViewModel : ViewModelBase
    {
        private readonly ISupplierPickerViewModelDataAdapter<SupplierPickerViewModel> _viewModelDataAdapter;
        private Dictionary<int, string> _suppliers = new Dictionary<int, string>();
        private int _supplierId;
        private string _searchString;

        public SupplierPickerViewModel(ISupplierPickerViewModelDataAdapter<SupplierPickerViewModel> viewModelDataAdapter, IUserNotification userNotification, IAttributeValidator attributeValidator)
            : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            UserNotification = userNotification;
            // Runs during construction, so the adapter must already be able to fill this view
            // model.
            LoadDataFromModel();
        }

        public SupplierPickerViewModel()
        {
        }

        public Dictionary<int, string> Suppliers
        {
            get => _suppliers;
            set { _suppliers = value; OnPropertyChanged(); }
        }

        public int SupplierId
        {
            get => _supplierId;
            set { _supplierId = value; OnPropertyChanged(); }
        }

        public string SearchString
        {
            get => _searchString;
            set
            {
                _searchString = value;
                OnPropertyChanged();
                // Runs on every set, even when the text is unchanged, and only after
                // PropertyChanged has been raised.
                _viewModelDataAdapter.LoadSearchResults(value, this);
            }
        }

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override bool OkButtonEnabledPredicate()
        {
            // Example: SupplierId starts at 0, which disables OK unless a supplier with id 0 is
            // listed; a search whose results drop the chosen supplier disables it again.
            return Suppliers.ContainsKey(SupplierId);
        }
    }
}
