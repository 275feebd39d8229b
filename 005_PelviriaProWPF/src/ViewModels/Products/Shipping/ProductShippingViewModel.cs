/*
 * Backs the shipping section of a product: a weight string, shipping notes, a selected commodity
 * code and a selected country of origin, each of whose setters marks HasChanges. The constructor
 * subscribes to three commodity-code messages, has the data adapter fill the lookup lists and copy
 * values out of Product, and only then clears HasChanges. Update keeps CommodityCodes in step with
 * bus messages without reloading the list. SaveDataToModelAsync hands the values back to the
 * adapter, which writes them into Product, and Dispose removes the three subscriptions.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Threading.Tasks;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.Views.ViewFactory;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;
using IXTETOR;
using IXTETOR.db;

namespace Pelviria.Pro.WPF.ViewModels.Products.Shipping
{
    public class ProductShippingViewModel : ViewModelBase, IMessageBusSubscriber
    {
        private readonly IProductShippingViewModelDataAdapter<ProductShippingViewModel> _viewModelDataAdapter;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        private const string CommodityCodeEditedMessage = "CommodityCodeEdited";
        private const string CommodityCodeDeletedMessage = "CommodityCodeDeleted";
        private string _shippingWeight;

        public ProductShippingViewModel(Product product,
            IProductShippingViewModelDataAdapter<ProductShippingViewModel> viewModelDataAdapter, IViewFactory viewFactory,
            IMessageBus messageBus, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            // The three names subscribed here must match those unsubscribed in Dispose and
            // compared in Update; the added message is matched by its literal string rather than
            // by a constant.
            _messageBus.Subscribe("CommodityCodeAddedMessage", this);
            _messageBus.Subscribe(CommodityCodeEditedMessage, this);
            _messageBus.Subscribe(CommodityCodeDeletedMessage, this);
            Product = product;
            // Loading runs the property setters, and each sets HasChanges, so the flag is cleared
            // only after the load so the view starts out unchanged.
            LoadDataFromModel();
            HasChanges = false;
            HelpButtonUrl = "https://www.vendor.example/Help/product-product-details-shipping";
        }

        /// <summary>
        /// Leaves the adapter, view factory, bus and lists unset, so the commands, Update, loading,
        /// saving and Dispose all depend on the other constructor.
        /// </summary>
        public ProductShippingViewModel()
        {
        }

        public Product Product { get; set; }

        [System.ComponentModel.DataAnnotations.Display(Name = "Shipping Weight")]
        [System.ComponentModel.DataAnnotations.RegularExpression(@"-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string ShippingWeight
        {
            get => _shippingWeight;
            set
            {
                // The stored text is trimmed and passed through StripControlChars, so the getter
                // can return a different string than was set. There is no equality check, so
                // setting the same text still flags a change.
                _shippingWeight = value.Trim().StripControlChars();
                HasChanges = true;
                OnPropertyChanged();
            }
        }

        public ObservableCollection<FormattedCommodityCode> CommodityCodes { get; set; }

        private FormattedCommodityCode _selectedCommodityCode;

        public FormattedCommodityCode SelectedCommodityCode
        {
            get => _selectedCommodityCode;
            set
            {
                // Reselecting the same item returns early and flags no change; Update relies on
                // this by setting null first.
                if (Equals(value, _selectedCommodityCode))
                {
                    return;
                }

                _selectedCommodityCode = value;
                HasChanges = true;
                OnPropertyChanged();
            }
        }

        public List<FormattedCountry> Countries { get; set; }

        private FormattedCountry _selectedCountryOfOrigin;

        public FormattedCountry SelectedCountryOfOrigin
        {
            get => _selectedCountryOfOrigin;
            set
            {
                if (Equals(value, _selectedCountryOfOrigin))
                {
                    return;
                }

                _selectedCountryOfOrigin = value;
                HasChanges = true;
                OnPropertyChanged();
            }
        }

        private string _shippingNotes;

        public string ShippingNotes
        {
            get => _shippingNotes;
            set
            {
                if (value == _shippingNotes)
                {
                    return;
                }

                _shippingNotes = value;
                HasChanges = true;
                OnPropertyChanged();
            }
        }

        public ICommand ViewCommodityCodesCommand =>
            _viewCommodityCodesCommand ?? (_viewCommodityCodesCommand =
                new RelayCommand(ViewCommodityCodes, () => true));

        private RelayCommand _viewCommodityCodesCommand;

        private void ViewCommodityCodes()
        {
            // With nothing selected, or a selection without a commodity code, the dialog is opened
            // with id 0. ShowDialog blocks until the dialog closes.
            _viewFactory.CreateProductCommodityCodesView(SelectedCommodityCode?.CommodityCode?.Id ?? 0)
                .ShowDialog();
        }

        public override void LoadDataFromModel()
        {
            _viewModelDataAdapter.LoadDataFromModel(this);
        }

        public override async Task SaveDataToModelAsync()
        {
            // The adapter's synchronous save runs on a thread-pool thread; it reads these
            // properties and writes into Product.
            await Task.Run(() => { _viewModelDataAdapter.SaveDataToModel(this); });
        }

        public void Update(string message, object parm)
        {
            // Every message handled here carries a ProductCommodityCode as its parameter; the cast
            // throws InvalidCastException for any other type.
            var commodityCode = (ProductCommodityCode)parm;

            if (message == CommodityCodeDeletedMessage)
            {
                CommodityCodes.RemoveAt(IndexOfCommodityCode(commodityCode.Id));
                return;
            }

            if (message == "CommodityCodeAddedMessage")
            {
                var formattedCommodityCode = new FormattedCommodityCode
                {
                    CommodityCode = commodityCode,
                    FormattedName = commodityCode.Code + " " + commodityCode.Description
                };

                // Inserts before the first entry whose description does not sort below the new
                // one. With Apples and Pears listed, a new Bananas goes at index 1. This keeps the
                // list ordered by description only if it was already ordered.
                CommodityCodes.Insert(IndexOfCommodityCode(commodityCode.Description), formattedCommodityCode);
                return;
            }

            if (message != CommodityCodeEditedMessage)
            {
                return;
            }

            // Edits the listed object in place rather than replacing it, so the same instance
            // stays in both CommodityCodes and SelectedCommodityCode.
            var existingCommodityCode = CommodityCodes[IndexOfCommodityCode(commodityCode.Id)];
            existingCommodityCode.CommodityCode.Code = commodityCode.Code;
            existingCommodityCode.CommodityCode.Description = commodityCode.Description;
            existingCommodityCode.FormattedName =
                commodityCode.Code + " " + commodityCode.Description;
            if (existingCommodityCode.CommodityCode.Id != SelectedCommodityCode?.CommodityCode.Id)
            {
                return;
            }

            // Setting null and then the same object gets past the setter's Equals check, which
            // raises change notifications so bound views show the new formatted name; it also sets
            // HasChanges.
            SelectedCommodityCode = null;
            SelectedCommodityCode = existingCommodityCode;
        }

        /// <summary>
        /// Linear search that returns the index of the first entry with a matching id, or Count
        /// when no entry matches.
        /// </summary>
        private int IndexOfCommodityCode(int id)
        {
            var index = 0;

            while (index < CommodityCodes.Count && CommodityCodes[index].CommodityCode.Id != id)
            {
                index++;
            }

            return index;
        }

        /// <summary>
        /// Returns the insertion index for a description using string CompareTo, which is
        /// culture-sensitive. When every description sorts lower it returns Count, so Insert
        /// appends.
        /// </summary>
        private int IndexOfCommodityCode(string description)
        {
            var index = 0;

            while (index < CommodityCodes.Count && CommodityCodes[index].CommodityCode.Description.CompareTo(description) < 0)
            {
                index++;
            }

            return index;
        }

        /// <summary>
        /// Pairs a commodity code with its display text, which is the code, a space and the
        /// description. The text is built by whoever creates or edits the entry and does not follow
        /// later changes to the code.
        /// </summary>
        public class FormattedCommodityCode
        {
            public ProductCommodityCode CommodityCode { get; set; }
            public string FormattedName { get; set; }
        }

        public class FormattedCountry
        {
            public Country Country { get; set; }
            public string FormattedName { get; set; }
        }

        /// <summary>
        /// Unsubscribes the same three names the constructor subscribed, so this instance stops
        /// receiving Update calls.
        /// </summary>
        public override void Dispose()
        {
            _messageBus.Unsubscribe("CommodityCodeAddedMessage", this);
            _messageBus.Unsubscribe(CommodityCodeEditedMessage, this);
            _messageBus.Unsubscribe(CommodityCodeDeletedMessage, this);
        }

        /// <summary>
        /// Loading is done synchronously in the constructor, so there is nothing to await here.
        /// </summary>
        public override Task LoadDataFromModelAsync()
        {
            return Task.CompletedTask;
        }

        public override void SetWindowTitle()
        {
        }
    }
}
