/*
 * Contract for typed configuration settings grouped by area: finance reconciliation defaults, VAT
 * and HMRC tokens, credit checking, loyalty points, product information HTML and image resizing,
 * product assemblies, stock control and auto-purchasing. Besides these properties, it stores
 * per-user settings as serialised JSON text, reports the server licence status and reads any raw
 * value by mnemonic.
 */
using IXTETOR.db;
using static Pelviria.Shared.Feedback;


namespace IXTETOR.DAL.Interfaces
{
    public interface IConfigDynamic
    {
        int? FinanceReconciliationInterestDefaultOrderTypeId { get; set; }
        int? FinanceReconciliationBankFeesDefaultPurchaseTypeId { get; set; }
        int? TaxVatScheme { get; set; }
        string HmrcAuthToken { get; set; }
        string HmrcRefreshToken { get; set; }
        string VatRegNo { get; set; }

        bool CreditCheckingEnabled { get; set; }
        /// <summary>
        /// Each credit-check outcome (no credit, insufficient credit, overdue payment, on stop) has
        /// an optional action id here and a matching Overridable flag below.
        /// </summary>
        int? FinanceCreditCheckNoCreditActionId { get; set; }
        int? FinanceCreditCheckInsufficientCreditActionId { get; set; }
        int? FinanceCreditCheckOverduePaymentActionId { get; set; }
        int? FinanceCreditCheckOnStopActionId { get; set; }
        bool FinanceCreditCheckNoCreditActionOverridable { get; set; }
        bool FinanceCreditCheckInsufficientCreditActionOverridable { get; set; }
        bool FinanceCreditCheckOverduePaymentOverridable { get; set; }
        bool FinanceCreditCheckOnStopOverridable { get; set; }
        bool FinanceLoyaltyPointsEnabled { get; set; }

        bool ProductInfoHtmlUseInlineStyles { get; set; }
        /// <summary>
        /// The resize settings pair each bool switch with an int size: square mode with SquareSize,
        /// width with WidthSize and height with HeightSize.
        /// </summary>
        bool ProductInfoResizeImages { get; set; }
        bool ProductInfoImageResizeMakeSquare { get; set; }
        int ProductInfoImageResizeBorderPadding { get; set; }
        int ProductInfoImageResizeBGColour { get; set; }
        int ProductInfoImageResizeSquareSize { get; set; }
        bool ProductInfoImageResizeWidth { get; set; }
        int ProductInfoImageResizeWidthSize { get; set; }
        bool ProductInfoImageResizeHeight { get; set; }
        int ProductInfoImageResizeHeightSize { get; set; }
        int ProductInfoImageResizeJpgCompression { get; set; }

        bool FinanceIsVatRegistered { get; set; }

        int? ProductsInfoImageResizeBGColour { get; set; }

        string ProductInfoLocalCss { get; set; }

        bool ProductAssembliesEnabled { get; set; }
        bool ProductAssembliesVersionsUseSameSellPrice { get; set; }
        bool ProductCostPriceChangesMargin { get; set; }
        ConfigDynamic.StockControlModes StockControlMode { get; set; }
        bool PurchasingIsAutoPurchaseEnabled { get; set; }

        bool ProductAssembliesUseAutoCostPrice { get; set; }

        /// <summary>
        /// The value arrives already serialised to JSON, and LoadUserSetting returns the stored
        /// text; both are keyed by user id and setting name.
        /// </summary>
        void SaveUserSetting(int userId, string settingName, string serialisedJsonValue);
        string LoadUserSetting(int userId, string settingName);

        Sources ServerLicenseStatus();

        string GetConfigValue(string mnemonic);
    }
}
