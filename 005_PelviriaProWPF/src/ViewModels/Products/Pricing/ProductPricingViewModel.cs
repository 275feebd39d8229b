/*
 * Drives the pricing tab of a product. The price fields themselves live on a shared
 * assemblies-pricing view model, while this class keeps the price-check date, loyalty points, VAT
 * labels and change flags, and validates before saving. Construction loads lookup data, then
 * product data through the adapter, then subscribes to the shared view model's price events, and
 * finally clears the change flags that loading set. Those events mark this view model as changed,
 * and Dispose removes the subscriptions.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Threading.Tasks;
using System.Windows.Input;
using IXTETOR.db;
using static IXTETOR.DAL.TaxDynamic;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.ViewModels.Products.Shared;
using Pelviria.Shared;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WPF.Framework.ViewModels;

namespace Pelviria.Pro.WPF.ViewModels.Products.Pricing
{
    public class ProductPricingViewModel : ViewModelBase
    {
        private readonly IProductPricingViewModelDataAdapter<ProductPricingViewModel> _viewModelDataAdapter;
        private readonly IMessageBus _messageBus;
        private DateTime? _priceCheckDate;
        private bool _priceCheckedToday;
        private RelayCommand _priceCheckCommand;
        private string _loyaltyPoints;
        private List<AssemblyVersionWithDefault> _assemblyVersions;

        public ProductPricingViewModel(
            Product product,
            int initialCategoryId,
            int initialSubcategoryId,
            IProductPricingViewModelDataAdapter<ProductPricingViewModel> viewModelDataAdapter,
            IAssembliesPricingSharedViewModel sharedViewModel,
            IUserNotification userNotification,
            IMessageBus messageBus,
            IAttributeValidator attributeValidator)
            : base(attributeValidator)
        {
            _viewModelDataAdapter = viewModelDataAdapter;
            SharedViewModel = sharedViewModel;
            _messageBus = messageBus;
            UserNotification = userNotification;

            Product = product;
            InitialCategoryId = initialCategoryId;
            InitialSubcategoryId = initialSubcategoryId;

            // VAT rates must be loaded first, because the adapter's product load picks the
            // selected VAT rate from VatRates.
            _viewModelDataAdapter.LoadLookupData(this);

            _viewModelDataAdapter.LoadDataFromModel(this);

            // Subscribed after loading, so any events raised while the shared values are being
            // filled are not handled by this instance.
            SharedViewModel.OnCostPriceChanged += SharedViewModelOnOnCostPriceChanged;
            SharedViewModel.OnPriceChanged += SharedViewModelOnPriceChanged;


            HelpButtonUrl = "https://www.productvendor.example/Help/products-product-details-pricing";

            // Clears change flags on the assembly versions, the shared view model and this
            // instance, so the tab opens with no pending changes; the PriceCheckDate assignment
            // during loading would otherwise leave HasChanges set.
            if (SharedViewModel.AssemblyVersions != null)
            {
                foreach (var assemblyVersion in SharedViewModel.AssemblyVersions)
                {
                    assemblyVersion.HasChanges = false;
                }
            }

            SharedViewModel.HasChanges = false;

            HasChanges = false;
            PriceHasChanges = false;
        }

        public ProductPricingViewModel()
        {
        }

        private void SharedViewModelOnPriceChanged(object sender, EventArgs e)
        {
            // A sell price change marks both the general and the price-specific change flags.
            HasChanges = true;
            PriceHasChanges = true;
        }

        private void SharedViewModelOnOnCostPriceChanged(object sender, EventArgs e)
        {
            // A cost price change also counts as a price check done now; the PriceCheckDate setter
            // recomputes PriceCheckedToday as true for the current time as well.
            PriceCheckedToday = true;
            PriceCheckDate = DateTime.Now;
            HasChanges = true;
            PriceHasChanges = true;
        }
        
        /// <summary>
        /// Assembly with an added IsDefault flag, used as the item type of AssemblyVersions.
        /// </summary>
        public class AssemblyVersionWithDefault : IXTETOR.db.Assembly
        {
            public bool IsDefault { get; set; }
        }


        #region Properties

        public IAssembliesPricingSharedViewModel SharedViewModel { get; set; }
        public int InitialCategoryId { get; set; }
        public int InitialSubcategoryId { get; set; }
        /// <summary>
        /// Set in this class only by the shared view model's price events and cleared after
        /// loading; unlike HasChanges-setting properties, it raises no property change
        /// notification.
        /// </summary>
        public bool PriceHasChanges { get; set; }
        public Product Product { get; set; }
        public decimal? OriginalCostPrice { get; set; }
        /// <summary>
        /// Set by the adapter from the product, or from the selected assembly version, when an
        /// existing product is loaded.
        /// </summary>
        public double? OriginalTradeMargin { get; set; }
        public double? OriginalRetailMargin { get; set; }
        public bool LoyaltyPointsEnabled { get; set; }

        public List<TaxRateWithFormattedDescription> VatRates { get; set; }

        public DateTime? PriceCheckDate
        {
            get { return _priceCheckDate; }
            set
            {
                if (Equals(value, _priceCheckDate)) return;
                _priceCheckDate = value;
                // Compares the date part only: yesterday at 17:00 gives false, any time today
                // gives true, and a null date gives false.
                PriceCheckedToday = _priceCheckDate?.Date == DateTime.Now.Date;
                HasChanges = true;
                OnPropertyChanged();
            }
        }

        public bool PriceCheckedToday
        {
            get { return _priceCheckedToday; }
            set
            {
                if (value == _priceCheckedToday) return;
                _priceCheckedToday = value;
                HasChanges = true;
                OnPropertyChanged();
            }
        }

        public ICommand PriceCheckCommand
        {
            get
            {
                // Toggles the price check state through PriceChecked; always executable.
                return _priceCheckCommand
                       ?? (_priceCheckCommand = new RelayCommand(PriceChecked, () => true));
            }
        }

        /// <summary>
        /// The attribute requires the whole text to match: empty text, or a number such as -1,250.5
        /// with comma group separators and one decimal point.
        /// </summary>
        [Display(Name = "Loyalty Points")]
        [RegularExpression(@"^$|-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string LoyaltyPoints
        {
            get { return _loyaltyPoints; }
            set
            {
                if (value == _loyaltyPoints) return;
                _loyaltyPoints = value;
                HasChanges = true;
                OnPropertyChanged();
            }
        }

        public bool IsVatRegistered { get; set; }
        public string TradePriceLabelText { get; set; }
        public string RetailPriceLabelText { get; set; }

        /// <summary>
        /// The adapter writes the values into Product; the returned task completes after that
        /// write.
        /// </summary>
        public override async Task SaveDataToModelAsync()
        {
            await Task.Run(() =>
            {
                _viewModelDataAdapter.SaveDataToModel(this);
            });
        }
        public List<AssemblyVersionWithDefault> AssemblyVersions
        {
            get { return _assemblyVersions; }
            set
            {
                // List equality is by reference, so assigning a new list with the same items still
                // raises the notification.
                if (Equals(value, _assemblyVersions)) return;
                _assemblyVersions = value;
                OnPropertyChanged();
            }
        }

        public override bool ManualValidation()
        {
            // Checks run in order and the first failure returns false. Margins of 100 or more are
            // rejected outright, while a zero cost, retail or trade price only asks the user, and
            // declining stops the save. For example, a trade margin of 100 shows the error and
            // skips every later check.
            if (SharedViewModel.TradeMargin.ToDoubleSafe() >= 100)
            {
                UserNotification.PresentErrorMessageToUser("Trade Margin Error", "Trade Margin must be less than 100.");
                return false;
            }

            if (SharedViewModel.RetailMargin.ToDoubleSafe() >= 100)
            {
                UserNotification.PresentErrorMessageToUser("Retail Margin Error", "Retail Margin must be less than 100.");
                return false;
            }

            if (SharedViewModel.CostPrice.ToDoubleSafe() == 0 &&
                !UserNotification.AskUserConfirmation("Zero Cost Price", "The Cost Price for this product is zero.\r\n\r\nAre you sure you want to save your changes?"))
            {
                return false;
            }

            if (SharedViewModel.RetailPriceExVat.ToDoubleSafe() == 0 &&
                !UserNotification.AskUserConfirmation("Zero Retail Sell Price", "The Retail Sell Price for this product is zero.\r\n\r\nAre you sure you want to save your changes?"))
            {
                return false;
            }

            if (SharedViewModel.TradePriceExVat.ToDoubleSafe() == 0 &&
                  !UserNotification.AskUserConfirmation("Zero Trade Sell Price", "The Trade Sell Price for this product is zero.\r\n\r\nAre you sure you want to save your changes?"))
            {
                return false;
            }

            // Base validation runs only after all the pricing checks pass.
            return base.ManualValidation();
        }

        #endregion

        private void PriceChecked()
        {
            // Unchecking restores the product's stored price change date; since the date setter
            // recomputes PriceCheckedToday, a stored date from today turns it back on.
            if (PriceCheckedToday)
            {
                PriceCheckedToday = false;
                PriceCheckDate = Product.PriceChangeDate;
            }
            else
            {
                // Checking sets the date to the current time.
                PriceCheckedToday = true;
                PriceCheckDate = DateTime.Now;
            }
        }

        public override void Dispose()
        {
            // Removing the handlers stops the shared view model from holding a reference to this
            // instance through its events.
            SharedViewModel.OnCostPriceChanged -= SharedViewModelOnOnCostPriceChanged;
            SharedViewModel.OnPriceChanged -= SharedViewModelOnPriceChanged;
        }

        public override void LoadDataFromModel()
        {
            // Loading for this view model runs through the adapter calls in the constructor
            // instead of this override.
            throw new NotImplementedException();
        }

        public override Task LoadDataFromModelAsync()
        {
            throw new NotImplementedException();
        }

        public override void SetWindowTitle()
        {
            throw new NotImplementedException();
        }
    }
}
