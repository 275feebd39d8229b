Imports System.Runtime.CompilerServices
Imports IXTETOR.db
Imports IXTETOR.Customers.Types

''' <summary>
''' The loaders the older options form's pages run on the thread pool: each reads settings or lists into the form's
''' fields, and the page fills its controls from them after the await. A loader named for settings that no field of
''' this form holds has nothing to read.
''' </summary>
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "Document Management"

    ''' <summary>
    ''' Runs on a pool thread from LoadSettingsDocumentManagement and only fills fields; the
    ''' document management checkbox, path box and Outlook checkbox are set from them after the
    ''' WhenAll there completes.
    ''' </summary>
    Private Sub LoadDocumentManagementStorageSettings()
        _OriginalDocumentManagementEnabled = IXTETOR.Config.DocumentManagementEnabled
        _OriginalDocumentManagementRootPath = IXTETOR.Config.DocumentManagementRootPath
        _OriginalDocumentManagementEnableOutlook = IXTETOR.Config.DocumentManagementOutlookEnabled
    End Sub

    Private Sub LoadDocumentManagementEnterprisePrinterSettings()
    End Sub

    Private Sub LoadDocumentManagementEPOSPrinterSettings()
    End Sub

#End Region

#Region "Finance"

    ''' <summary>
    ''' Fills both the account list and the saved account in one task. After the WhenAll,
    ''' LoadSettingsFinance binds the list and sets SelectedValue to the saved account, which
    ''' selects a row only when it equals some PaymentAccountId.
    ''' </summary>
    Private Sub LoadFinancePaymentSenseSettings()
        PaymentSenseAccounts = IXTETOR.Payments.Accounts.List(True, Nothing)
        _OriginalFinancePaymentSenseAccount = IXTETOR.Config.Finance.PaymentSenseCashBackDestinationAccount
        _OriginalFinancePaymentSenseTerminalId = IXTETOR.Config.Finance.PaymentSenseTerminalId
        _OriginalFinancePaymentSenseHostAddress = IXTETOR.Config.Finance.PaymentSenseHostAddress
        _OriginalFinancePaymentSenseAPIKey = IXTETOR.Config.Finance.PaymentSenseAPIKey
        _OriginalFinancePaymentSenseEnabled = IXTETOR.Config.Finance.PaymentSenseEnabled
    End Sub

    ''' <summary>
    ''' Same shape as the PaymentSense loader: the country list and the saved country ID come from
    ''' one task, so both are ready once the WhenAll completes, and the ID is matched against each
    ''' CountryId.
    ''' </summary>
    Private Sub LoadFinanceRegionalSettings()
        Countries = IXTETOR.Countries.List(Nothing)
        _OriginalFinanceRegionCountryId = IXTETOR.Config.Finance.RegionCountryId
        _OriginalFinanceRegionCurrencySymbol = IXTETOR.Config.Finance.RegionCurrencySymbol
        _OriginalFinanceRegionISO4217Code = IXTETOR.Config.Finance.RegionISO4217Code
        ' The tax name setting is stored under a shorter field name and fills the tax name
        ' textbox.
        _OriginalFinanceRegionTaxName = IXTETOR.Config.Finance.RegionCurrencyTaxName
    End Sub

    Private Sub LoadFinanceEPOSSettings()
    End Sub

    Private Sub LoadFinanceCashCountSettings()
    End Sub

    Private Sub LoadFinanceServicesSettings()
    End Sub

    Private Sub LoadFinanceTradeAccountSettings()
    End Sub

    Private Sub LoadFinanceCreditCardSettings()
    End Sub

    Private Sub LoadFinanceGiftCardSettings()
    End Sub

    Private Sub LoadFinanceFitnessSettings()
    End Sub

    Private Sub LoadFinanceLayByTypesSettings()
    End Sub

    Private Sub LoadFinanceAssetSettings()
    End Sub

    ''' <summary>
    ''' Reads ctx, which PopulateFinanceComputerListView assigns before starting this task. The list
    ''' view is built from Computers only after this returns, with each till getting image index 1.
    ''' </summary>
    Private Sub FetchComputers()
        Computers = IXTETOR.Computers.List(ctx)
    End Sub

#End Region

#Region "Customers"

    Private Sub LoadCustomerNumberingFormatSettings()
    End Sub

    ''' <summary>
    ''' The prefix and suffix fill the customer URL textboxes once every customer loader, including
    ''' the customer types task, has finished.
    ''' </summary>
    Private Sub LoadCustomerCodeSettings()
        _OriginalCustomerURLPrefix = IXTETOR.Config.Customers.URLPrefix
        _OriginalCustomerURLSuffix = IXTETOR.Config.Customers.URLSuffix
    End Sub

    Private Sub LoadCustomerRegionSettings()
    End Sub

    ''' <summary>
    ''' Both values fill the postcode lookup checkbox and PIN textbox after the customer WhenAll.
    ''' </summary>
    Private Sub LoadCustomerAddressFinderSettings()
        _OriginalCustomerPostcodeLookupEnabled = IXTETOR.Config.Customers.PostcodeLookupEnabled
        _OriginalCustomerPostcodePIN = IXTETOR.Config.Customers.PostcodePin
    End Sub

    ''' <summary>The customer types the grid edits; the default-type list takes a copy of them.</summary>
    Private Sub TerminalsToCustomerTypes()
        CustomerTypes = IXTETOR.Customers.Types.List(Nothing)
    End Sub

    ''' <summary>
    ''' Converts whatever CustomerTypes holds when it runs, so TerminalsToCustomerTypes has to run
    ''' first for the table to reflect the fetched types.
    ''' </summary>
    Private Sub CustomerTypesToTerminals()
        dtCustomerTypes = ToDataTable(CustomerTypes)
    End Sub

#End Region

#Region "Purchasing"

    ''' <summary>
    ''' The list and its table come from the same fetch, so the combo (bound to PurchaseTypes) and
    ''' the grid (bound to dtPurchaseTypes) start with the same rows.
    ''' </summary>
    Private Sub LoadPurchaseTypes()
        PurchaseTypes = IXTETOR.Purchases.Types.List(Nothing)
        dtPurchaseTypes = ToDataTable(Of PurchaseType)(PurchaseTypes)
    End Sub

    ''' <summary>
    ''' LoadsettingsPurchasing later assigns this field again from config and then from the combo's
    ''' SelectedValue, so after a successful load it holds what the combo shows.
    ''' </summary>
    Private Sub LoadPurchaseSettings()
        _OriginalPurchaseDefaultPurchaseTypeID = IXTETOR.Config.PurchasesDefaultPurchaseTypeID
    End Sub

    ''' <summary>
    ''' Each call fetches the payment terms again and builds a new dtPaymentTerms from them,
    ''' replacing the previous table.
    ''' </summary>
    Private Sub lbPaymentTerms_SelectedIndexChanged(sender As Object, e As EventArgs)
        PaymentTerms = IXTETOR.Payments.Terms.List(Nothing)
        dtPaymentTerms = ToDataTable(Of PaymentTerm)(PaymentTerms)
    End Sub

#End Region

#Region "Email"

    ''' <summary>
    ''' The five SMTP loaders run concurrently, and each writes a different field, so no two of them
    ''' touch the same state.
    ''' </summary>
    Private Sub LoadSettingsSMTPServer()
        _OriginalSMTPServer = IXTETOR.Config.SmtpServerName
    End Sub

    Private Sub LoadSettingsSMTPUsername()
        _OriginalSMTPUsername = IXTETOR.Config.SmtpUsername
    End Sub

    Private Sub LoadSettingsSMTPPassword()
        _OriginalSMTPPassword = IXTETOR.Config.SmtpPassword
    End Sub

    Private Sub LoadSettingsSMTPAuthentication()
        _OriginalSMTPAuthentication = IXTETOR.Config.SmtpAuthentication
    End Sub

    Private Sub LoadSettingsSMTPSender()
        ' The sender address is read from the EmailSenderDatabot setting and fills txtSMTPSender.
        _OriginalSMTPSender = IXTETOR.Config.EmailSenderDatabot
    End Sub

#End Region

#Region "Products"

    ''' <summary>
    ''' The mode becomes cbStockControlMode.SelectedIndex, so mode values must line up with the
    ''' combo's item order: a stored value of 2 selects the third item.
    ''' </summary>
    Private Sub LoadSettingsProductsStockControlMode()
        _OriginalProductsStockControlMode = CInt(IXTETOR.Config.Products.StockControlMode)
    End Sub

    Private Sub LoadSettingsProductInfoResizeImages()
        _OriginalProductInfoResize = IXTETOR.Config.Products.InfoImageResize
    End Sub

    ''' <summary>
    ''' The value goes through ColorTranslator.FromWin32, so it is a Win32 colour with red in the
    ''' low byte: 255 shows as pure red.
    ''' </summary>
    Private Sub LoadSettingsProductInfoResizeBackgroundColor()
        _OriginalProductInfoResizeBGColour = IXTETOR.Config.Products.InfoImageResizeBGColour
    End Sub

    Private Sub LoadSettingsProductInfoResizeSquare()
        _OriginalProductInfoResizeMakeSquare = IXTETOR.Config.Products.InfoImageResizeMakeSquare
    End Sub

    Private Sub LoadSettingsProductInfoResizeHeight()
        _OriginalProductInfoResizeHeight = IXTETOR.Config.Products.InfoImageResizeHeight
    End Sub

    Private Sub LoadSettingsProductInfoResizeHeightSize()
        _OriginalProductInfoResizeHeightSize = IXTETOR.Config.Products.InfoImageResizeHeightSize
    End Sub

    Private Sub LoadSettingsProductInfoResizeWidth()
        _OriginalProductInfoResizeWidth = IXTETOR.Config.Products.InfoImageResizeWidth
    End Sub

    Private Sub LoadSettingsProductInfoResizeWidthSize()
        _OriginalProductInfoResizeWidthSize = IXTETOR.Config.Products.InfoImageResizeWidthSize
    End Sub

    ''' <summary>
    ''' The square-size textbox is filled straight from config in LoadSettingsProducts, not from
    ''' this field.
    ''' </summary>
    Private Sub LoadSettingsProductInfoResizeSquareSize()
        _OriginalProductInfoResizeSquareSize = IXTETOR.Config.Products.InfoImageResizeSquareSize
    End Sub

    Private Sub LoadSettingsProductInfoResizeSaveJPG()
        _OriginalProductInfoResizeSaveJPG = IXTETOR.Config.Products.InfoImageResizeSaveJpg
    End Sub

    ''' <summary>
    ''' The JPG quality textbox is also filled straight from config rather than from this field.
    ''' </summary>
    Private Sub LoadSettingsProductInfoResizeJPGQuality()
        _OriginalProductInfoResizeJPGCompression = IXTETOR.Config.Products.InfoImageResizeJpgCompression
    End Sub

    ''' <summary>
    ''' This field sets the checkbox, but whether the loyalty controls are enabled comes from a
    ''' separate read of the same setting in LoadSettingsProducts.
    ''' </summary>
    Private Sub LoadSettingsProductLoyaltyPointsEnabled()
        _OriginalDiscountPointsEnabled = IXTETOR.Config.DiscountLoyaltyPointsEnabled
    End Sub

    ''' <summary>
    ''' This earn value is shown in txtLoyaltyPointsRedeemValue, while the per-pound value below
    ''' fills txtLoyaltyPointsEarnValue.
    ''' </summary>
    Private Sub LoadSettingsProductLoyaltyPointsEarnValue()
        _OriginalDiscountPointsEarnValue = IXTETOR.Config.DiscountLoyaltyPointsEarnValue
    End Sub

    Private Sub LoadSettingsProductLoyaltyPointsExpiryDays()
        _OriginalDiscountPointsExpiryDays = IXTETOR.Config.DiscountLoyaltyPointsExpiryDays
    End Sub

    Private Sub LoadSettingsProductLoyaltyPointsPerPound()
        _OriginalDiscountPointsPerPoundValue = IXTETOR.Config.DiscountLoyaltyPointsPerPoundValue
    End Sub

    Private Sub LoadSettingsDefaultMargins_GetData()
        ProductMarginDefaults = IXTETOR.Config.Products.CategoryDefaults(Nothing)
    End Sub

    ''' <summary>
    ''' Converts whatever ProductMarginDefaults holds, so the matching GetData has to run first.
    ''' </summary>
    Private Sub LoadSettingsDefaultMargins_SetDataSource()
        dtProductMarginDefaults = ToDataTable(ProductMarginDefaults)
    End Sub

    Private Sub LoadSettingsLoyaltyPoints_GetData()
        LoyaltyPointsDefaults = IXTETOR.Config.Products.LoyaltyPointsDefaults(Nothing)
    End Sub

    ''' <summary>
    ''' Like the margin pair, this depends on LoadSettingsLoyaltyPoints_GetData having filled
    ''' LoyaltyPointsDefaults.
    ''' </summary>
    Private Sub LoadSettingsLoyaltyPoints_SetDataSource()
        dtLoyaltyPointsDefaults = ToDataTable(LoyaltyPointsDefaults)
    End Sub

#End Region

#Region "Orders"

    Private Sub LoadSettingsOrderTypes_GetData()
        OrderTypes = IXTETOR.Orders.Types.List(Nothing)
    End Sub

    ''' <summary>
    ''' Builds the table from OrderTypes, so LoadSettingsOrderTypes_GetData has to run first.
    ''' </summary>
    Private Sub LoadSettingsOrderTypes_SetDataSource()
        dtOrderTypes = ToDataTable(OrderTypes)
    End Sub

    Private Sub CreateOrderStatusCopy()
        OrderStatuses = IXTETOR.Orders.Statuses.List(Nothing)
    End Sub

    Private Sub ConvertStatusTypeBackToOrderStatuses()
        OrderStatusTypes = IXTETOR.Orders.Statuses.Types.List(Nothing)
    End Sub

    ''' <summary>
    ''' Tables whatever CreateOrderStatusCopy left in OrderStatuses, so that call comes first.
    ''' </summary>
    Private Sub LoadOrderStatuses()
        dtOrderStatuses = ToDataTable(OrderStatuses)
    End Sub

#End Region

End Class

Friend Module frmOptionsCustomerTypes

    ''' <summary>
    ''' A list of its own holding the same customer types, so the default-type list's selection does not move the
    ''' grid's rows; the stored types when none are loaded yet.
    ''' </summary>
    <Extension>
    Friend Function CreateCopy(customerTypes As List(Of CustomerTypesList)) As List(Of CustomerTypesList)
        ' Because extension calls pass the receiver as an argument, calling this on a Nothing list
        ' still runs, and If then fetches the stored types. The New List has its own storage, so
        ' adding, removing or reordering in one list does not change the other.
        Return New List(Of CustomerTypesList)(If(customerTypes, IXTETOR.Customers.Types.List(Nothing)))
    End Function

End Module
