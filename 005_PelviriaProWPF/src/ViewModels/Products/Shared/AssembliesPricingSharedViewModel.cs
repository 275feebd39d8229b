/*
 * Backs an assembly product's pricing form. Cost, trade and retail prices with and without VAT,
 * margins and markups are held as strings. Each string setter validates the value, logs it, stores
 * it and raises change events, then passes the recalculation to the injected pricing logic with a
 * PriceChangeSource tag naming the field that changed. The sell-price setters also pass the raw
 * text to the synchroniser so it can align the assembly versions. Selecting an AssemblyVersion
 * copies its cost and margins into the form, sums its root items into CalculatedCostPrice, and
 * derives the calculated profits from the ex-VAT prices minus that cost. Every property
 * notification also marks HasChanges, because OnPropertyChanged is overridden.
 */
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Input;
using Pelviria.Pro.WPF.Annotations;
using Pelviria.Pro.WPF.ViewModels.Debugging;
using Pelviria.Shared;
using Pelviria.WPF.Framework.Commands;
using Pelviria.WPF.Framework.ViewModels;
using Pelviria.WPF.Framework.Validation;

namespace Pelviria.Pro.WPF.ViewModels.Products.Shared
{
    /// <summary>
    /// Both collaborators get this instance in the constructor, so the pricing logic and the
    /// synchroniser can read and write these properties while a setter here is still running.
    /// </summary>
    public class AssembliesPricingSharedViewModel : ViewModelBase, IAssembliesPricingSharedViewModel
    {
        /// <summary>
        /// Runs the price arithmetic; each setter calls UpdatePrices with the source of the change
        /// so the logic knows which value to keep and which to derive.
        /// </summary>
        private readonly IProductEditorPricingLogic _logic;
        private readonly IAssemblyPricingSynchroniser _assemblyPricingSynchroniser;
        /// <summary>
        /// Whenever CostPriceEditedByUser changes, its setter also switches
        /// AutoUpdateAssemblyCostPrice off.
        /// </summary>
        private bool _costPriceEditedByUser = false;
        private bool _allAssemblyVersionsUseSameSellPrice = false;

        #region New/Updated C/D

        /// <summary>
        /// Backs the HasChanges override; base.HasChanges is written only when the value actually
        /// changes.
        /// </summary>
        private bool _hasChanges1 = false;
        public override bool HasChanges
        {
            get => _hasChanges1;
            set
            {
                if (value == _hasChanges1) return;
                _hasChanges1 = value;
                base.HasChanges = value;
            }
        }

        private bool _userIsEnteringInitialValueForNewProduct = false;
        public bool UserIsEnteringInitialValueForNewProduct
        {
            get => _userIsEnteringInitialValueForNewProduct;
            set
            {
                // After UserHasEnteredInitialCostPrice becomes true, this flag can no longer be
                // changed in either direction, so its last value stays.
                if (UserHasEnteredInitialCostPrice) return;
                if (value == _userIsEnteringInitialValueForNewProduct) return;
                _userIsEnteringInitialValueForNewProduct = value;
                OnPropertyChanged();
            }
        }

        private bool _userHasEnteredInitialCostPrice = false;
        /// <summary>
        /// Only the early-return check and the setter above read this flag; setting it does not
        /// change UserIsEnteringInitialValueForNewProduct.
        /// </summary>
        public bool UserHasEnteredInitialCostPrice
        {
            get => _userHasEnteredInitialCostPrice;
            set
            {
                if (value == _userHasEnteredInitialCostPrice) return;
                _userHasEnteredInitialCostPrice = value;
                OnPropertyChanged();
            }
        }


        #endregion

        #region Events

        public event EventHandler OnCostPriceChanged;
        public event EventHandler OnPriceChanged;

        #endregion

        public AssembliesPricingSharedViewModel(
            IProductEditorPricingLogic logic, 
            IAssemblyPricingSynchroniser assemblyPricingSynchroniser,
            IAttributeValidator attributeValidator) :
            base(attributeValidator)
        {
            _logic = logic;
            // The logic and synchroniser keep a reference to this view model, so giving the same
            // instance to a second view model would point it at that one instead.
            logic.ViewModel = this;
            _assemblyPricingSynchroniser = assemblyPricingSynchroniser;
            _assemblyPricingSynchroniser.ViewModel = this;
        }
        public bool AllAssemblyVersionsUseSameSellPrice
        {
            get => _allAssemblyVersionsUseSameSellPrice;
            set
            {
                if (value == _allAssemblyVersionsUseSameSellPrice) return;
                _allAssemblyVersionsUseSameSellPrice = value;
                // Turning this on forces CostPriceChangesSellPrice on; turning it off leaves
                // CostPriceChangesSellPrice as it was.
                if (value) CostPriceChangesSellPrice = true;
                OnPropertyChanged();
            }
        }

        public bool CostPriceEditedByUser
        {
            get => _costPriceEditedByUser;
            set
            {
                if (value == _costPriceEditedByUser) return;
                _costPriceEditedByUser = value;
                // This runs on both true and false, so recording an edit in either direction stops
                // the automatic copy of the calculated cost into CostPrice.
                AutoUpdateAssemblyCostPrice = false;
                OnPropertyChanged();

            }
        }

        private IXTETOR.db.TaxRate _selectedVatRate;
        [Display(Name = "VAT Rate")]
        [Required(ErrorMessage = "Please select a {0}.")]
        public IXTETOR.db.TaxRate SelectedVatRate
        {
            get => _selectedVatRate;
            set
            {
                // Equals is used so that two TaxRate references that compare equal do not trigger
                // a recalculation.
                if (Equals(value, _selectedVatRate)) return;
                _selectedVatRate = value;
                // The rate is stored before UpdatePrices runs, so the logic sees the new rate when
                // it recomputes the VAT-inclusive prices.
                HasChanges = true;
                OnPropertyChanged();
                _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.SelectedVatRate);
            }
        }

        public bool UserEditedCostPriceChangesSellPrice { get; set; }

        private bool _costPriceChangesSellPrice;
        /// <summary>
        /// Any change to this flag marks the form as changed; ToggleCostPriceChangesMargin and
        /// AllAssemblyVersionsUseSameSellPrice both write it.
        /// </summary>
        public bool CostPriceChangesSellPrice
        {
            get => _costPriceChangesSellPrice;
            set
            {
                if (value == _costPriceChangesSellPrice) return;
                _costPriceChangesSellPrice = value;
                HasChanges = true;
                OnPropertyChanged();
            }
        }

        private string _costPrice;
        [Display(Name = "Cost Price")]
        [RegularExpression(@"^$|-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string CostPrice
        {
            get => _costPrice;
            set
            {
                if (value == _costPrice) return;
                // Validation is run with the incoming value before it is stored, so the error
                // state reflects the text the user typed.
                AttributeValidator.ValidateProperty(this, nameof(CostPrice), value, IsInDesignMode);

                Tracer.Log($"Old Value:{_costPrice} New Value:{value}");

                // The event is skipped on the first assignment from null, so the initial load does
                // not notify listeners. It fires before the field is updated, so handlers that
                // read CostPrice still see the old text.
                if (_costPrice != null)
                {
                    OnCostPriceChanged?.Invoke(this, null);
                }

                _costPrice = value;
                OnPropertyChanged();
                if (string.IsNullOrEmpty(value)) return;
                if (value == ".") return;
                if (value.ToDoubleSafe() == 0d) return;

                _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.CostPrice);
            }
        }

        /// <summary>
        /// Runs the cost-price recalculation unconditionally, covering the zero case that the
        /// CostPrice setter skips.
        /// </summary>
        public void UpdateZeroCostPrice()
        {
            _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.CostPrice);
        }


        /// <summary>
        /// Recomputes from the trade margin first and then from the retail margin, so both sell
        /// prices follow the cost entered for a new product.
        /// </summary>
        public void SetInitialCostPriceForNewProduct()
        {
            _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.TradeMargin);
            _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.RetailMargin);

        }

        private string _tradePriceExVat;
        /// <summary>
        /// The same pattern as CostPrice: optional minus signs, digits and commas, an optional dot
        /// and trailing digits, or an empty string.
        /// </summary>
        [Display(Name = "Trade Price Ex. VAT")]
        [RegularExpression(@"^$|-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string TradePriceExVat
        {
            get => _tradePriceExVat;
            set
            {
                if (value == _tradePriceExVat) return;
                AttributeValidator.ValidateProperty(this, nameof(TradePriceExVat), value, IsInDesignMode);
                Tracer.Log($"Old Value:{_tradePriceExVat} New Value:{value}");

                _tradePriceExVat = value;
                // Unlike CostPrice, this event fires on every change, including the first, and
                // before the property notification.
                OnPriceChanged?.Invoke(this, null);
                OnPropertyChanged();
                // Keeps a decimal copy for the profit display; for example "12.50" becomes 12.5m,
                // and that setter recalculates the calculated profits before the logic runs.
                TradePriceExVatDecimal = (decimal)TradePriceExVat.ToDoubleSafe();
                _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.TradePriceExVat);

                // The synchroniser gets the raw stored text, not the decimal copy, after the logic
                // has updated the other prices.
                _assemblyPricingSynchroniser.SyncTradeMarginBySellPriceExVat(_tradePriceExVat);
            }
        }

        private decimal _tradePriceExVatDecimal;

        public decimal TradePriceExVatDecimal
        {
            get => _tradePriceExVatDecimal;
            set
            {
                // The flag is set before the equality check, so it is refreshed even when the
                // value has not changed; an unchanged 0 still sets the flag to true.
                AssemblyTradeSellPriceZeroOrNegative = value <= 0;
                if (value == _tradePriceExVatDecimal) return;

                Tracer.Log($"Old Value:{_tradePriceExVatDecimal} New Value:{value}");

                _tradePriceExVatDecimal = value;
                OnPropertyChanged();
                // Recalculation uses the TradePriceExVat string, which is stored before this
                // setter runs, not the decimal just assigned.
                RecalculateCalculatedProfits();
            }
        }

        private string _tradePriceIncVat;
        [Display(Name = "Trade Price Inc. VAT")]
        [RegularExpression(@"^$|-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string TradePriceIncVat
        {
            get => _tradePriceIncVat;
            set
            {
                if (value == _tradePriceIncVat) return;
                AttributeValidator.ValidateProperty(this, nameof(TradePriceIncVat), value, IsInDesignMode);

                Tracer.Log($"Old Value:{_tradePriceIncVat} New Value:{value}");

                _tradePriceIncVat = value;
                OnPriceChanged?.Invoke(this, null);
                OnPropertyChanged();
                _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.TradePriceIncVat);

                // If no VAT rate is selected, 0 is passed, so the synchroniser treats the
                // inclusive price as equal to the exclusive one.
                _assemblyPricingSynchroniser.SyncTradeMarginBySellPriceIncVat(_tradePriceIncVat, SelectedVatRate?.Rate ?? 0d);
            }
        }

        private string _tradeMargin;
        [Display(Name = "Trade Margin")]
        [RegularExpression(@"^$|-*∞*(NaN)*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string TradeMargin
        {
            get => _tradeMargin;
            set
            {
                if (value == _tradeMargin) return;
                AttributeValidator.ValidateProperty(this, nameof(TradeMargin), value, IsInDesignMode);

                Tracer.Log($"Old Value:{_tradeMargin} New Value:{value}");

                // A "-∞" margin is stored as "0". The equality check above compares against the
                // stored text, so entering "-∞" again passes the check and recalculates again.
                if (value == "-∞")
                    _tradeMargin = "0";
                else
                    _tradeMargin = value;
                OnPriceChanged?.Invoke(this, null);
                OnPropertyChanged();
                // The logic is still called with TradeMargin as the source, even when the infinite
                // value was replaced by "0".
                _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.TradeMargin);
            }
        }

        private string _tradeMarkup;
        [Display(Name = "Trade Markup")]
        [RegularExpression(@"^$|-*∞*(NaN)*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string TradeMarkup
        {
            get => _tradeMarkup;
            set
            {
                if (value == _tradeMarkup) return;
                AttributeValidator.ValidateProperty(this, nameof(TradeMarkup), value, IsInDesignMode);

                Tracer.Log($"Old Value:{_tradeMarkup} New Value:{value}");

                // A "NaN" markup is stored as "0" before the logic recalculates from it.
                if (value == "NaN")
                    _tradeMarkup = "0";
                else
                    _tradeMarkup = value;
                OnPriceChanged?.Invoke(this, null);
                OnPropertyChanged();
                _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.TradeMarkup);
            }
        }

        private string _retailPriceExVat;
        [Display(Name = "Retail Price Ex. VAT")]
        [RegularExpression(@"^$|-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string RetailPriceExVat
        {
            get => _retailPriceExVat;
            set
            {
                if (value == _retailPriceExVat) return;
                AttributeValidator.ValidateProperty(this, nameof(RetailPriceExVat), value, IsInDesignMode);

                Tracer.Log($"Old Value:{_retailPriceExVat} New Value:{value}");

                _retailPriceExVat = value;
                OnPriceChanged?.Invoke(this, null);
                OnPropertyChanged();
                // Same decimal mirroring as the trade price; this setter also updates
                // AssemblyRetailSellPriceZeroOrNegative.
                RetailPriceExVatDecimal = (decimal)RetailPriceExVat.ToDoubleSafe();
                _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.RetailPriceExVat);

                // Runs after the logic has recomputed the prices, so the synchroniser works from
                // the final ex-VAT text.
                _assemblyPricingSynchroniser.SyncRetailMarginBySellPriceExVat(_retailPriceExVat);
            }
        }

        private decimal _retailPriceExVatDecimal;

        public decimal RetailPriceExVatDecimal
        {
            get => _retailPriceExVatDecimal;
            set
            {
                // As on the trade side, the zero-or-negative flag is refreshed before the equality
                // check, even when the value is unchanged.
                AssemblyRetailSellPriceZeroOrNegative = value <= 0;
                if (value == _retailPriceExVatDecimal) return;

                Tracer.Log($"Old Value:{_retailPriceExVatDecimal} New Value:{value}");

                _retailPriceExVatDecimal = value;
                OnPropertyChanged();
                RecalculateCalculatedProfits();
            }
        }


        private string _retailPriceIncVat;
        [Display(Name = "Retail Price Inc. VAT")]
        [RegularExpression(@"^$|-*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string RetailPriceIncVat
        {
            get => _retailPriceIncVat;
            set
            {
                if (value == _retailPriceIncVat) return;
                AttributeValidator.ValidateProperty(this, nameof(RetailPriceIncVat), value, IsInDesignMode);

                Tracer.Log($"Old Value:{_retailPriceIncVat} New Value:{value}");

                _retailPriceIncVat = value;
                OnPriceChanged?.Invoke(this, null);
                OnPropertyChanged();
                _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.RetailPriceIncVat);

                // A missing VAT rate is again passed as 0.
                _assemblyPricingSynchroniser.SyncRetailMarginBySellPriceIncVat(_retailPriceIncVat, SelectedVatRate?.Rate ?? 0d);
            }
        }

        private string _retailMargin;
        [Display(Name = "Retail Margin")]
        [RegularExpression(@"^$|-*∞*(NaN)*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string RetailMargin
        {
            get => _retailMargin;
            set
            {
                if (value == _retailMargin) return;
                AttributeValidator.ValidateProperty(this, nameof(RetailMargin), value, IsInDesignMode);
                Tracer.Log($"Old Value:{_retailMargin} New Value:{value}");

                // Same "-∞" to "0" replacement as TradeMargin.
                if (value == "-∞")
                    _retailMargin = "0";
                else
                    _retailMargin = value;
                OnPriceChanged?.Invoke(this, null);
                OnPropertyChanged();
                _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.RetailMargin);
            }
        }

        private string _retailMarkup;
        [Display(Name = "Retail Markup")]
        [RegularExpression(@"^$|-*∞*(NaN)*[\d*\,]*\.?\d*", ErrorMessage = "{0} is not a valid number.")]
        public string RetailMarkup
        {
            get => _retailMarkup;
            set
            {
                if (value == _retailMarkup) return;
                AttributeValidator.ValidateProperty(this, nameof(RetailMarkup), value, IsInDesignMode);
                Tracer.Log($"Old Value:{_retailMarkup} New Value:{value}");

                // Same "NaN" to "0" replacement as TradeMarkup.
                if (value == "NaN")
                    _retailMarkup = "0";
                else
                    _retailMarkup = value;
                OnPriceChanged?.Invoke(this, null);
                OnPropertyChanged();
                _logic.UpdatePrices(ProductEditorPricingLogic.PriceChangeSource.RetailMarkup);
            }
        }

        private decimal _calculatedTradeGrossProfit;
        /// <summary>
        /// Written only by RecalculateCalculatedProfits; the flag is updated only after the
        /// equality check passes.
        /// </summary>
        public decimal CalculatedTradeGrossProfit
        {
            get => _calculatedTradeGrossProfit;
            set
            {
                if (value == _calculatedTradeGrossProfit) return;
                Tracer.Log($"Old Value:{_calculatedTradeGrossProfit} New Value:{value}");
                _calculatedTradeGrossProfit = value;
                CalculatedTradeProfitZeroOrNegative = value <= 0;
                OnPropertyChanged();
            }
        }

        private decimal _tradeGrossProfit;
        /// <summary>
        /// Nothing in this class assigns this value. Its flag changes only when the value changes,
        /// so at the initial 0 the flag stays false until another value arrives.
        /// </summary>
        public decimal TradeGrossProfit
        {
            get => _tradeGrossProfit;
            set
            {
                if (value == _tradeGrossProfit) return;
                Tracer.Log($"Old Value:{_tradeGrossProfit} New Value:{value}");
                _tradeGrossProfit = value;
                AssemblyTradeProfitZeroOrNegative = value <= 0;
                OnPropertyChanged();
            }
        }

        private decimal _calculatedRetailGrossProfit;
        public decimal CalculatedRetailGrossProfit
        {
            get => _calculatedRetailGrossProfit;
            set
            {
                if (value == _calculatedRetailGrossProfit) return;
                Tracer.Log($"Old Value:{_calculatedRetailGrossProfit} New Value:{value}");
                _calculatedRetailGrossProfit = value;
                CalculatedRetailProfitZeroOrNegative = value <= 0;
                OnPropertyChanged();
            }
        }

        private decimal _retailGrossProfit;
        /// <summary>
        /// Mirrors TradeGrossProfit on the retail side, with the same limit on when the flag is
        /// updated.
        /// </summary>
        public decimal RetailGrossProfit
        {
            get => _retailGrossProfit;
            set
            {
                if (value == _retailGrossProfit) return;
                Tracer.Log($"Old Value:{_retailGrossProfit} New Value:{value}");
                _retailGrossProfit = value;
                AssemblyRetailProfitZeroOrNegative = value <= 0;
                OnPropertyChanged();
            }
        }


        private bool _autoUpdateAssemblyCostPrice;
        public bool AutoUpdateAssemblyCostPrice
        {
            get => _autoUpdateAssemblyCostPrice;
            set
            {
                if (value == _autoUpdateAssemblyCostPrice) return;

                Tracer.Log($"Old Value:{_autoUpdateAssemblyCostPrice} New Value:{value}");

                _autoUpdateAssemblyCostPrice = value;
                // The calculated cost is copied into CostPrice only when the flag is switched on
                // and a version is selected. That assignment goes through the CostPrice setter and
                // can start a recalculation.
                if (SelectedAssemblyVersion != null)
                {
                    if (AutoUpdateAssemblyCostPrice)
                        CostPrice = CalculatedCostPrice.ToString();
                }

                OnPropertyChanged();
                // Runs on both switch-on and switch-off, so the calculated profits are refreshed
                // either way.
                RecalculateCalculatedProfits();
            }
        }

        private RelayCommand _toggleCostPriceChangesMarginCommand;
        /// <summary>
        /// The command is created lazily and cached. When all versions share one sell price, it can
        /// run only while there are no versions; otherwise it can always run.
        /// </summary>
        public ICommand ToggleCostPriceChangesMarginCommand => _toggleCostPriceChangesMarginCommand ?? (_toggleCostPriceChangesMarginCommand =
            new RelayCommand(
                ToggleCostPriceChangesMargin,
                () =>
                {
                    if (AllAssemblyVersionsUseSameSellPrice)
                        return AssemblyVersions == null || !AssemblyVersions.Any();

                    return true;

                }));


        private void ToggleCostPriceChangesMargin()
        {
            // Goes through the property setter, so the toggle also sets HasChanges and raises a
            // notification.
            CostPriceChangesSellPrice = !CostPriceChangesSellPrice;
            if (HasChanges)
                HasChanges = true;
        }

        /// <summary>
        /// Replacing this collection raises no notification.
        /// AssemblyVersionOnOnBeforeDefaultValueSetTrue iterates it, so it must be non-null before
        /// any version's IsDefault is set to true.
        /// </summary>
        public ObservableCollection<AssemblyVersion> AssemblyVersions { get; set; }

        private bool _calculatedTradeProfitZeroOrNegative;
        public bool CalculatedTradeProfitZeroOrNegative
        {
            get => _calculatedTradeProfitZeroOrNegative;
            set
            {
                if (value == _calculatedTradeProfitZeroOrNegative) return;
                _calculatedTradeProfitZeroOrNegative = value;
                OnPropertyChanged();
            }
        }

        private bool _calculatedRetailProfitZeroOrNegative;
        public bool CalculatedRetailProfitZeroOrNegative
        {
            get => _calculatedRetailProfitZeroOrNegative;
            set
            {
                if (value == _calculatedRetailProfitZeroOrNegative) return;
                _calculatedRetailProfitZeroOrNegative = value;
                OnPropertyChanged();
            }
        }

        private bool _assemblyTradeProfitZeroOrNegative;
        public bool AssemblyTradeProfitZeroOrNegative
        {
            get => _assemblyTradeProfitZeroOrNegative;
            set
            {
                if (value == _assemblyTradeProfitZeroOrNegative) return;
                _assemblyTradeProfitZeroOrNegative = value;
                OnPropertyChanged();
            }
        }

        private bool _assemblyRetailProfitZeroOrNegative;
        public bool AssemblyRetailProfitZeroOrNegative
        {
            get => _assemblyRetailProfitZeroOrNegative;
            set
            {
                if (value == _assemblyRetailProfitZeroOrNegative) return;
                _assemblyRetailProfitZeroOrNegative = value;
                OnPropertyChanged();
            }
        }

        private bool _assemblyTradeSellPriceZeroOrNegative;
        public bool AssemblyTradeSellPriceZeroOrNegative
        {
            get => _assemblyTradeSellPriceZeroOrNegative;
            set
            {
                if (value == _assemblyTradeSellPriceZeroOrNegative) return;
                _assemblyTradeSellPriceZeroOrNegative = value;
                OnPropertyChanged();
            }
        }

        private bool _assemblyRetailSellPriceZeroOrNegative;
        public bool AssemblyRetailSellPriceZeroOrNegative
        {
            get => _assemblyRetailSellPriceZeroOrNegative;
            set
            {
                if (value == _assemblyRetailSellPriceZeroOrNegative) return;
                _assemblyRetailSellPriceZeroOrNegative = value;
                OnPropertyChanged();
            }
        }


        private bool _isCostPriceDifferent;
        /// <summary>
        /// True when the selected version's stored cost does not match the cost summed from its
        /// root items; SelectedAssemblyVersion and CalculatedCostPrice both update it.
        /// </summary>
        public bool IsCostPriceDifferent
        {
            get => _isCostPriceDifferent;
            set
            {
                if (value == _isCostPriceDifferent) return;
                _isCostPriceDifferent = value;
                OnPropertyChanged();
            }
        }

        private decimal _calculatedCostPrice;
        public decimal CalculatedCostPrice
        {
            get => _calculatedCostPrice;
            set
            {
                // SelectedAssemblyVersion must be non-null when this value changes, because the
                // lines below dereference it without a check.
                if (value == _calculatedCostPrice) return;
                Tracer.Log($"Old Value:{_calculatedCostPrice} New Value:{value}");
                _calculatedCostPrice = value;

                OnPropertyChanged();
                RecalculateCalculatedProfits();

                // With auto-update on, both the form text and the selected version take the new
                // total. Through AssemblyVersion.CostPrice this also raises that version's
                // OnCostPriceChanged.
                if (AutoUpdateAssemblyCostPrice)
                {
                    CostPrice = CalculatedCostPrice.ToString();
                    SelectedAssemblyVersion.CostPrice = CalculatedCostPrice;
                }

                // Compared after any auto-update above, so with auto-update on this ends up false.
                IsCostPriceDifferent = SelectedAssemblyVersion.CostPrice != CalculatedCostPrice;
                // If the user has not edited the cost price, a new calculated total ends the
                // initial-entry state, unless UserHasEnteredInitialCostPrice has frozen that flag.
                if(CostPriceEditedByUser==false)
                    UserIsEnteringInitialValueForNewProduct = false;
            }
        }

        /// <summary>
        /// Each profit is the parsed ex-VAT price minus the summed cost. For example,
        /// TradePriceExVat "20" with a cost of 12.5 gives 7.5, and the flag stays false;
        /// RetailPriceExVat "10" gives -2.5, and the flag becomes true.
        /// </summary>
        public void RecalculateCalculatedProfits()
        {
            Tracer.Log($"TradePriceExVat:{TradePriceExVat} CalculatedCostPrice:{CalculatedCostPrice}");
            Tracer.Log($"RetailPriceExVat:{RetailPriceExVat} CalculatedCostPrice:{CalculatedCostPrice}");

            CalculatedTradeGrossProfit = (decimal)TradePriceExVat.ToDoubleSafe() - CalculatedCostPrice;
            CalculatedRetailGrossProfit = (decimal)RetailPriceExVat.ToDoubleSafe() - CalculatedCostPrice;
        }

        private AssemblyVersion _selectedAssemblyVersion;
        public AssemblyVersion SelectedAssemblyVersion
        {
            get => _selectedAssemblyVersion;
            set
            {
                if (Equals(value, _selectedAssemblyVersion)) return;
                _selectedAssemblyVersion = value;

                OnPropertyChanged();

                // Clearing the selection leaves the form values of the previous version in place.
                if (value == null) return;
                UpdateDefaultCheckBoxEnabled();
                // The order matters: the cost and margins are copied through their setters, each
                // of which can start a recalculation. CalculateCostPrice then runs and may
                // overwrite CostPrice when auto-update is on. The profits, the difference flag and
                // the event come last, so listeners see the final state.
                CostPrice = SelectedAssemblyVersion.CostPrice.ToString();
                TradeMargin = SelectedAssemblyVersion.TradeMargin.ToString();
                RetailMargin = SelectedAssemblyVersion.RetailMargin.ToString();
                CalculateCostPrice();
                RecalculateCalculatedProfits();
                IsCostPriceDifferent = SelectedAssemblyVersion.CostPrice != CalculatedCostPrice;
                OnSelectedAssemblyVersionChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public event EventHandler OnSelectedAssemblyVersionChanged;

        /// <summary>
        /// Holds one version of an assembly. Its events let the owning view model react to cost
        /// edits and keep a single default version.
        /// </summary>
        public class AssemblyVersion : INotifyPropertyChanged
        {
            public event EventHandler OnCostPriceChanged;
            public event EventHandler OnBeforeDefaultValueSetTrue;
            public event EventHandler OnAfterDefaultValueSetTrue;

            public int Id { get; set; }
            public int VersionNumber { get; set; }

            private string _description;

            /// <summary>
            /// Set to true by every property notification and never cleared in this class.
            /// </summary>
            public bool HasChanges { get; set; }

            public string Description
            {
                get => _description;
                set
                {
                    if (value == _description) return;
                    _description = value;
                    OnPropertyChanged();
                }
            }

            private decimal _costPrice;
            public decimal CostPrice
            {
                get => _costPrice;
                set
                {
                    if (value == _costPrice) return;

                    Tracer.Log($"Old Value:{_costPrice} New Value:{value}");

                    _costPrice = value;
                    OnPropertyChanged();
                    // Raised after the property notification, so listeners already see the new
                    // cost.
                    OnCostPriceChanged?.Invoke(this, null);
                }
            }

            private double _tradeMargin;
            public double TradeMargin
            {
                get => _tradeMargin;
                set
                {
                    if (value == _tradeMargin) return;

                    Tracer.Log($"Old Value:{_tradeMargin} New Value:{value}");

                    _tradeMargin = value;
                    OnPropertyChanged();
                }
            }


            private double _retailMargin;
            public double RetailMargin
            {
                get => _retailMargin;
                set
                {
                    if (value == _retailMargin) return;

                    Tracer.Log($"Old Value:{_retailMargin} New Value:{value}");


                    _retailMargin = value;
                    OnPropertyChanged();
                }
            }

            private bool _enabled;
            public bool Enabled
            {
                get => _enabled;
                set
                {
                    if (value == _enabled) return;

                    Tracer.Log($"Old Value:{_enabled} New Value:{value}");

                    _enabled = value;
                    OnPropertyChanged();
                }
            }

            private bool _isDefault;
            public bool IsDefault
            {
                get => _isDefault;
                set
                {

                    // The event fires before the equality check, on every true assignment. With
                    // AssemblyVersionOnOnBeforeDefaultValueSetTrue as the handler, all versions
                    // are cleared first. For example, setting true on the version that is already
                    // default clears it, then the check finds false, so it is set back to true and
                    // notifies twice.
                    if (value)
                        OnBeforeDefaultValueSetTrue?.Invoke(this, null);

                    if (value == _isDefault) return;



                    _isDefault = value;

                    OnPropertyChanged();

                    // Fires only after a real change to true, so UpdateDefaultCheckBoxEnabled sees
                    // the new default.
                    if (value)
                        OnAfterDefaultValueSetTrue?.Invoke(this, null);
                }
            }

            private ObservableCollection<AssemblyItem> _assemblyItems;

            public ObservableCollection<AssemblyItem> AssemblyItems
            {
                get => _assemblyItems;
                set
                {
                    if (Equals(value, _assemblyItems)) return;
                    _assemblyItems = value;
                    OnPropertyChanged();
                }
            }

            public event PropertyChangedEventHandler PropertyChanged;

            [NotifyPropertyChangedInvocator]
            protected virtual void OnPropertyChanged([CallerMemberName] string propertyName = null)
            {
                PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
                // Any notification marks the version changed, including the initial loading of its
                // values.
                HasChanges = true;
            }

            private bool _hasRelatedOrders;

            public bool HasRelatedOrders
            {
                get => _hasRelatedOrders;
                set
                {
                    if (value == _hasRelatedOrders) return;
                    _hasRelatedOrders = value;
                    OnPropertyChanged();
                }
            }
        }

        /// <summary>
        /// One line of an assembly's bill of materials. Only Qty raises notifications; the other
        /// properties are plain and must be set before the item is displayed.
        /// </summary>
        public class AssemblyItem : INotifyPropertyChanged
        {
            public event EventHandler OnQtyChanged;
            public int Id { get; set; }
            public int? ComponentId { get; set; }
            public int Sku { get; set; }
            public string Description { get; set; }
            public decimal CostPrice { get; set; }
            public int BaseQty { get; set; }

            private int _qty;

            public int Qty
            {
                get => _qty;
                set
                {
                    if (value == _qty) return;
                    _qty = value;
                    // The quantity event fires before PropertyChanged, so its handlers run before
                    // the bindings refresh.
                    OnQtyChanged?.Invoke(this, EventArgs.Empty);
                    OnPropertyChanged();
                }
            }

            public decimal LineTotalCostPrice { get; set; }
            public bool IsAssembly { get; set; }
            public int? ParentId { get; set; }
            public int? AssemblyId { get; set; }
            public bool IsRootItem { get; set; }
            public string VersionDescription { get; set; }
            public string Manufacturer { get; set; }
            public int? SubAssemblyId { get; set; }

            public event PropertyChangedEventHandler PropertyChanged;

            [NotifyPropertyChangedInvocator]
            protected virtual void OnPropertyChanged(
                [CallerMemberName] string propertyName = null) =>
                PropertyChanged?.Invoke(this,
                    new PropertyChangedEventArgs(
                        propertyName));

        }

        private bool _defaultCheckBoxEnabled;
        private bool _hasAssemblies;

        /// <summary>
        /// Sums CostPrice times Qty over the root items only. For example, root items 2×5.00 and
        /// 1×3.50, plus a non-root 4×1.00, give 13.50. With no selection or a null item list the
        /// previous total is kept; an empty list gives 0.
        /// </summary>
        public void CalculateCostPrice()
        {
            if (SelectedAssemblyVersion == null) return;
            if (SelectedAssemblyVersion.AssemblyItems == null) return;
            decimal cost = 0.0m;
            foreach (var ai in SelectedAssemblyVersion.AssemblyItems)
            {
                if (ai.IsRootItem == false)
                    continue;
                cost += ai.CostPrice * ai.Qty;
            }
            CalculatedCostPrice = cost;
        }

        public bool DefaultCheckBoxEnabled
        {
            get => _defaultCheckBoxEnabled;
            set
            {
                if (value == _defaultCheckBoxEnabled) return;
                _defaultCheckBoxEnabled = value;
                OnPropertyChanged();
            }
        }

        public bool HasAssemblies
        {
            get => _hasAssemblies;
            set
            {
                if (value == _hasAssemblies) return;
                _hasAssemblies = value;
                OnPropertyChanged();
            }
        }

        private bool _enabledCheckboxEnabled;
        public bool EnabledCheckboxEnabled
        {
            get => _enabledCheckboxEnabled;
            set
            {
                if (value == _enabledCheckboxEnabled) return;
                _enabledCheckboxEnabled = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Clears IsDefault on every version, including the sender. Clearing raises no Before
        /// event, so this does not recurse.
        /// </summary>
        public void AssemblyVersionOnOnBeforeDefaultValueSetTrue(object sender, EventArgs e)
        {
            foreach (var assemblyVersion in AssemblyVersions)
            {
                assemblyVersion.IsDefault = false;
            }
        }

        public void AssemblyVersionOnOnAfterDefaultValueSetTrue(object sender, EventArgs e)
        {
            UpdateDefaultCheckBoxEnabled();
        }

        private void UpdateDefaultCheckBoxEnabled()
        {
            // The checkbox is enabled only when the selected version is not the default and
            // HasAssemblies is true; a null selection counts as not default. A default version is
            // forced to Enabled, and the Enabled checkbox follows the Default checkbox.
            DefaultCheckBoxEnabled = (SelectedAssemblyVersion?.IsDefault ?? false) == false && HasAssemblies;
            if (SelectedAssemblyVersion != null)
            {
                if (SelectedAssemblyVersion?.IsDefault ?? false)
                {
                    SelectedAssemblyVersion.Enabled = true;
                }
                EnabledCheckboxEnabled = DefaultCheckBoxEnabled;
            }
        }

        /// <summary>
        /// Replaces the collection without a change notification, so bindings to the old instance
        /// are not told.
        /// </summary>
        public void CreateAssemblyVersions()
        {
            AssemblyVersions = new ObservableCollection<AssemblyVersion>();
        }

        [NotifyPropertyChangedInvocator]
        protected override void OnPropertyChanged([CallerMemberName] string propertyName = null)
        {
            HasChanges = true;
            base.OnPropertyChanged(propertyName);
        }
        /// <summary>
        /// Loading and saving do nothing here. The async versions return completed tasks so callers
        /// can still await them.
        /// </summary>
        public override void LoadDataFromModel()
        {
        }
        public override System.Threading.Tasks.Task LoadDataFromModelAsync()
        {
            return System.Threading.Tasks.Task.CompletedTask;
        }

        public override System.Threading.Tasks.Task SaveDataToModelAsync()
        {
            return System.Threading.Tasks.Task.CompletedTask;
        }

        public override void SetWindowTitle()
        {
        }
    }
}
