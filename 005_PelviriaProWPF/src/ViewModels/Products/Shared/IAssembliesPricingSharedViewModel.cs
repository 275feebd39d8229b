/*
 * Declares the shared pricing state of an assembly editor: assembly versions with a selected one,
 * cost and sell prices held as text, decimal profits, bool flags for zero or negative results, and
 * the selected VAT rate. Three events and several recalculation methods let other parts react to
 * price changes and trigger them. Two public handlers are shaped for subscribing to assembly
 * version events.
 */
using System.Collections.ObjectModel;
using IXTETOR.db;
using EventHandler = System.EventHandler;

namespace Pelviria.Pro.WPF.ViewModels.Products.Shared
{
    public interface IAssembliesPricingSharedViewModel
    {
        void CreateAssemblyVersions();
        AssembliesPricingSharedViewModel.AssemblyVersion SelectedAssemblyVersion { get; set; }
        ObservableCollection<AssembliesPricingSharedViewModel.AssemblyVersion> AssemblyVersions { get; set; }
        bool HasAssemblies { get; set; }
        bool DefaultCheckBoxEnabled { get; set; }
        string TradePriceExVat { get; set; }
        string RetailPriceExVat { get; set; }
        bool AutoUpdateAssemblyCostPrice { get; set; }
        bool IsCostPriceDifferent { get; set; }
        decimal CalculatedCostPrice { get; set; }
        decimal TradeGrossProfit { get; set; }
        decimal RetailGrossProfit { get; set; }
        decimal CalculatedTradeGrossProfit { get; set; }
        decimal CalculatedRetailGrossProfit { get; set; }
        bool CalculatedTradeProfitZeroOrNegative { get; set; }
        bool CalculatedRetailProfitZeroOrNegative { get; set; }
        bool AssemblyTradeProfitZeroOrNegative { get; set; }
        bool AssemblyRetailProfitZeroOrNegative { get; set; }
        string CostPrice { get; set; }
        string TradePriceIncVat { get; set; }
        string TradeMargin { get; set; }
        string TradeMarkup { get; set; }
        string RetailPriceIncVat { get; set; }
        string RetailMargin { get; set; }
        string RetailMarkup { get; set; }
        bool CostPriceChangesSellPrice { get; set; }
        TaxRate SelectedVatRate { get; set; }

        bool CostPriceEditedByUser { get; set; }
        /// <summary>
        /// These decimal forms sit alongside the string TradePriceExVat and RetailPriceExVat, so
        /// callers can choose text or numeric access.
        /// </summary>
        decimal TradePriceExVatDecimal { get; set; }
        decimal RetailPriceExVatDecimal { get; set; }
        /// <summary>
        /// Getter-only, as is AssemblyTradeSellPriceZeroOrNegative, while its retail counterpart is
        /// settable. Interface callers can read these but not assign them.
        /// </summary>
        bool EnabledCheckboxEnabled { get; }
        bool UserIsEnteringInitialValueForNewProduct { get; set; }
        bool AllAssemblyVersionsUseSameSellPrice { get; set; }
        bool AssemblyTradeSellPriceZeroOrNegative { get; }
        bool AssemblyRetailSellPriceZeroOrNegative { get; set; }
        bool UserHasEnteredInitialCostPrice { get; set; }
        bool UserEditedCostPriceChangesSellPrice { get; set; }
        bool HasChanges { get; set; }
        /// <summary>
        /// Both handlers use the EventHandler signature, so they can be attached directly to events
        /// raised by an assembly version.
        /// </summary>
        void AssemblyVersionOnOnBeforeDefaultValueSetTrue(object sender, System.EventArgs e);
        void AssemblyVersionOnOnAfterDefaultValueSetTrue(object sender, System.EventArgs e);
        
        /// <summary>
        /// System.EventHandler carries only EventArgs, so subscribers must read the new values back
        /// from this view model.
        /// </summary>
        event EventHandler OnCostPriceChanged;
        event EventHandler OnPriceChanged;
        void CalculateCostPrice();
        void RecalculateCalculatedProfits();
        void SetInitialCostPriceForNewProduct();
        event EventHandler OnSelectedAssemblyVersionChanged;
        void UpdateZeroCostPrice();
    }
}
