/*
 * Edits one product record. The constructor loads the product through a data adapter, and saving
 * writes it back through the same adapter on a background task. Child view models for details,
 * pricing, stock, shipping, assembly, condition, notes, reports and info are passed in one at a
 * time through RegisterChildViewModel. That method stores each one in its typed property and also
 * adds it to the base class child list. On save, price changes are handled first, which may show a
 * dialog that puts back the original prices; the adapter then writes the product, and message-bus
 * notifications are posted only after a write that succeeds and has changes.
 */
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Forms;
using System.Windows.Input;
using Pelviria.MessageBus;
using Pelviria.Pro.WPF.ViewModels.Products.Assembly;
using Pelviria.Pro.WPF.ViewModels.Products.Condition;
using Pelviria.Pro.WPF.ViewModels.Products.Details;
using Pelviria.Pro.WPF.ViewModels.Products.Info;
using Pelviria.Pro.WPF.ViewModels.Products.Notes;
using Pelviria.Pro.WPF.ViewModels.Products.Pricing;
using Pelviria.Pro.WPF.ViewModels.Products.Shipping;
using Pelviria.Pro.WPF.ViewModels.Products.StockLevels;
using Pelviria.Pro.WPF.ViewModels.Reports.ProductReporting;
using Pelviria.Pro.WPF.Views.ViewFactory;
using IXTETOR.db;
using Pelviria.Shared;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.Notifications;
using Pelviria.WPF.Framework.ViewModels;
using Pelviria.WPF.Framework.Validation;
using Pelviria.WinForms;
using IXTETOR;
using IXTETOR.DAL.Interfaces;

namespace Pelviria.Pro.WPF.ViewModels.Products
{
    public class ProductViewModel : ViewModelBase
    {
        /// <summary>
        /// When false, HandleProductPriceChanges does nothing, so no price dialog is shown and no
        /// price message is posted.
        /// </summary>
        private readonly bool _notifyWhenPriceChanged;
        private readonly IProductsViewModelDataAdapter<ProductViewModel> _viewModelDataAdapter;
        private readonly IConfigDynamic _configDynamic;
        private readonly IViewFactory _viewFactory;
        private readonly IMessageBus _messageBus;
        /// <summary>
        /// Created lazily on the first read of OkPromptCommand and reused after that.
        /// </summary>
        private RelayCommand _okPromptCommand;

        /// <summary>
        /// Leaves every injected field null, so members that use them, such as AssemblyVisibility,
        /// SaveDataToModelAsync or Dispose, cannot run on an instance built this way.
        /// </summary>
        public ProductViewModel()
        {
        }

        public ProductViewModel(int sku, bool notifyWhenPriceChanged, IProductsViewModelDataAdapter<ProductViewModel> viewModelDataAdapter, IConfigDynamic configDynamic, IViewFactory viewFactory, IMessageBus messageBus, IUserNotification userNotification, IAttributeValidator attributeValidator) : base(attributeValidator)
        {
            _notifyWhenPriceChanged = notifyWhenPriceChanged;
            _viewModelDataAdapter = viewModelDataAdapter;
            _configDynamic = configDynamic;
            _viewFactory = viewFactory;
            _messageBus = messageBus;
            UserNotification = userNotification;

            //  CHILD VIEWS ARE REGISTERED VIA THE CALL TO ShowDialog in edit ProductForm. THIS IS NEEDED TO ENSURE CORRECT LOADING OF DATA.
            Sku = sku;

            // Must come after Sku is assigned, because the adapter picks new or existing by Sku: 0
            // gives a fresh product with zero prices, and any other value fetches the stored
            // product and keeps its JSON snapshot for change detection.
            _viewModelDataAdapter.LoadDataFromModel(this);

            SetWindowTitle();

            HelpButtonUrl = "https://www.twitter.com";
            EnforceHasChangesOnSave = true;
        }

        public ProductDetailsViewModel ProductDetailsViewModel { get; set; }

        public ProductPricingViewModel ProductPricingViewModel { get; set; }

        public ProductStockLevelsViewModel ProductStockLevelsViewModel { get; set; }

        public ProductShippingViewModel ProductShippingViewModel { get; set; }

        public ProductAssemblyEditorViewModel ProductAssemblyEditorViewModel { get; set; }

        public ProductConditionViewModel ProductConditionViewModel { get; set; }

        public ProductNotesViewModel ProductNotesViewModel { get; set; }

        public ProductSalesReportViewModel ProductSalesReportViewModel { get; set; }

        public PurchasesReportViewModel PurchasesReportViewModel { get; set; }

        public ProductInfoViewModel ProductInfoViewModel { get; set; }

        public int Sku { get; set; }

        public string OriginalSerialisedProduct { get; set; }

        public Product Product { get; set; }

        /// <summary>
        /// Read from configuration on every get, so no cached value goes stale; Collapsed removes
        /// the assembly section from layout entirely rather than leaving an empty gap.
        /// </summary>
        public Visibility AssemblyVisibility
        {
            get
            {
                if (_configDynamic.ProductAssembliesEnabled)
                {
                    return Visibility.Visible;
                }
                
                return Visibility.Collapsed;
            }
        }

        #region Child View
        /// <summary>
        /// Each supported type fills its matching property, and any other type throws
        /// ArgumentException before anything is added to the child list. Registering the same type
        /// twice replaces the property but adds a second entry to the child list.
        /// </summary>
        public void RegisterChildViewModel(object viewModel)
        {
            switch (viewModel)
            {
                case ProductDetailsViewModel details:
                    ProductDetailsViewModel = details;
                    break;
                case ProductPricingViewModel pricings:
                    ProductPricingViewModel = pricings;
                    break;
                case ProductStockLevelsViewModel stocks:
                    ProductStockLevelsViewModel = stocks;
                    break;
                case ProductShippingViewModel shipping:
                    ProductShippingViewModel = shipping;
                    break;
                case ProductAssemblyEditorViewModel assembly:
                    ProductAssemblyEditorViewModel = assembly;
                    break;
                case ProductConditionViewModel condition:
                    ProductConditionViewModel = condition;
                    break;
                case ProductNotesViewModel notes:
                    ProductNotesViewModel = notes;
                    break;
                case ProductSalesReportViewModel reports:
                    ProductSalesReportViewModel = reports;
                    break;
                case PurchasesReportViewModel reports:
                    PurchasesReportViewModel = reports;
                    break;
                case ProductInfoViewModel info:
                    ProductInfoViewModel = info;
                    break;
                default:
                    throw new System.ArgumentException("Unsupported viewmodel type", nameof(viewModel));
            }

            // The cast succeeds only for children deriving from ViewModelBase; otherwise
            // InvalidCastException is thrown after the typed property has already been set.
            childViewModels.Add((ViewModelBase)viewModel);
        }
        #endregion

        #region Overrides
        public override void SetWindowTitle()
        {
            // Depends only on Sku: 0 gives "New Product", and 42 gives "Edit Product 42". After
            // EnsureHasPrimaryKey assigns a SKU, calling this again shows the new number.
            WindowTitle = Sku == 0 ? "New Product" : $"Edit Product {Sku}";
        }

        public override async Task SaveDataToModelAsync()
        {
            // Runs before the write, so prices restored on Product by the price dialog are the
            // ones the adapter persists.
            HandleProductPriceChanges();

            // noticed a problem when two product details windows were open at the same time saving different products at the same time.
            // the save the second saved was only saving all changes except for the product main details and all other saving changed made to the first product being edited.
            // Solution is to ensure the Save data to model is actually done as an async process.
            try
            {
                // The adapter runs on a thread-pool thread; any exception it throws is rethrown at
                // the await and handled by the catch below.
                await Task.Run(() => { _viewModelDataAdapter.SaveDataToModel(this); });
            }
            catch (System.Exception e)
            {
                // A concurrency conflict shows a message and stops before change notifications are
                // posted; any other exception is reported to the user and also stops before the
                // notifications.
                if (Exceptions.IsIXTETORException(e) &&
                    Exceptions.ExceptionType(e) == typeof(Exceptions.IXTETOROptimisticConcurrencyViolationException))
                {
                    UserNotification.PresentErrorMessageToUser("Optimistic Concurrency",
                        "The product has been modified by someone else since you started editing it.\r\n\r\nCould not save changes to product.");
                    return;
                }

                UserNotification.PresentErrorMessageToUser("Save Failed",
                    "Could not save changes to product.\r\n\r\n" + e.Message);
                return;
            }

            if (HasChanges)
            {
                // ProductModifiedMessage carries the whole Product, while the stock message
                // carries only its SKU; ProductStockLevelsViewModel must already be registered
                // when this runs.
                _messageBus.PostNotification("ProductModifiedMessage", Product);

                if (ProductStockLevelsViewModel.StockLevelHasChanges)
                {
                    _messageBus.PostNotification("ProductStockLevelChangedMessage", Product.SKU);
                }
            }
        }

        /// <summary>
        /// For a new product the adapter inserts it and writes the returned SKU into both
        /// Product.SKU and Sku; the adapter's SaveDataToModel throws if Sku is still 0.
        /// </summary>
        protected override void EnsureHasPrimaryKey()
        {
            _viewModelDataAdapter.EnsureHasPrimaryKey(this);
        }

        /// <summary>
        /// Refuses to close only when there are changes and the user declines; with no changes,
        /// closing is allowed without asking, and CanClose is set to match the result.
        /// </summary>
        protected override bool CanCancel()
        {
            if (HasChanges)
            {
                if (UserNotification.AskUserConfirmation("Unsaved Changes", "There are unsaved changes to this product, are you sure you want to close this Window?") == false)
                {
                    CanClose = false;
                    return false;
                }
            }

            CanClose = true;
            return true;
        }
        #endregion

        #region Price Change
        /// <summary>
        /// Payload of ProductPriceChangedMessage: cost comes from the Product, while trade and
        /// retail ex-VAT prices come from the pricing child view model.
        /// </summary>
        public class ProductPriceChangeNotificationDto
        {
            public Product Product { get; set; }

            public decimal CostPrice { get; set; }

            public decimal TradePriceExVat { get; set; }
            public decimal RetailPriceExVat { get; set; }

            public bool ApplyChangesToThisOrderOnly { get; set; }
            public bool PriceChanged { get; set; }
        }

        /// <summary>
        /// Needs both detected changes and the notify flag. The message is posted even when the
        /// price itself did not change, with PriceChanged left false and
        /// ApplyChangesToThisOrderOnly false.
        /// </summary>
        private void HandleProductPriceChanges()
        {
            if (!HasChanges) return;

            if (_notifyWhenPriceChanged)
            {
                var notification = new ProductPriceChangeNotificationDto();

                notification.Product = Product;
                // A null cost price is sent as 0.
                notification.CostPrice = Product.CostPrice.GetValueOrDefault(0.0M);

                // Both prices go through double before becoming decimal, so they carry double
                // precision rather than exact decimal digits.
                notification.TradePriceExVat = (decimal)ProductPricingViewModel.SharedViewModel.TradePriceExVat.ToDoubleSafe();
                notification.RetailPriceExVat = (decimal)ProductPricingViewModel.SharedViewModel.RetailPriceExVat.ToDoubleSafe();

                if (ProductPricingViewModel.PriceHasChanges)
                {
                    notification.PriceChanged = true;

                    var priceChangedViewer = _viewFactory.CreateProductPriceChangeView();
                    // ShowDialog blocks until the user closes the dialog, so
                    // SavePriceForThisOrderOnly holds the user's choice when it is read below.
                    priceChangedViewer.ShowDialog();

                    if (priceChangedViewer.SavePriceForThisOrderOnly)
                    {
                        // Product being sold needs to keep original prices.
                        Product.CostPrice = ProductPricingViewModel.OriginalCostPrice;
                        // The notification was filled in above, so it still carries the edited
                        // cost, trade and retail values while the Product returns to its original
                        // values.
                        Product.TradeMargin = ProductPricingViewModel.OriginalTradeMargin;
                        Product.RetailMargin = ProductPricingViewModel.OriginalRetailMargin;

                        notification.ApplyChangesToThisOrderOnly = true;
                    }
                }
                
                _messageBus.PostNotification("ProductPriceChangedMessage", notification); 
            }
        }
        #endregion

        #region Commands

        /// <summary>
        /// Always executable; the confirmation logic lives in OkPrompt.
        /// </summary>
        public ICommand OkPromptCommand => _okPromptCommand ?? (_okPromptCommand = new RelayCommand(OkPrompt, () => true));

        /// <summary>
        /// Asks only when there are changes. Declining returns without running OkCommand, so the
        /// window stays open; with no changes, OkCommand runs straight away.
        /// </summary>
        private void OkPrompt()
        {
            if (HasChanges)
            {
                if (UserNotification.AskUserConfirmation("Confirm Save Changes", "Are you sure you want to save changes to this product?") == false)
                {
                    return;
                }
            }

            OkCommand.Execute(null);
        }
        #endregion
        #region Dispose
        public override void Dispose()
        {
            base.Dispose();
            // Posted after the base dispose with a null payload, so listeners learn only that the
            // window closed, not which product it showed.
            _messageBus.PostNotification("ViewProductDetailsClosedMessage", null);
        }
        #endregion
    }
}
