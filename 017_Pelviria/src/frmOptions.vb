Imports IXTETOR.db
Imports IXTETOR.Config.Products
Imports IXTETOR.Customers.Types
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each WithEvents field lets a method with a Handles clause naming it receive that control's
    ''' events. Assigning another control to the field moves those handlers to the new control, and
    ''' setting it to Nothing detaches them. Friend lets any code in the same assembly read or
    ''' replace these controls.
    ''' </summary>
    Friend WithEvents btnPOSAdvancedPrintOptions As System.Windows.Forms.Button
    ''' <summary>
    ''' A LinkLabel opens nothing by itself; clicking it only raises LinkClicked, so any action must
    ''' come from a handler of that event.
    ''' </summary>
    Friend WithEvents hlPurchasePostcodePIN As System.Windows.Forms.LinkLabel
    Friend WithEvents btnPOSPrintTestReceipt As System.Windows.Forms.Button
    ''' <summary>
    ''' Radio buttons that share one parent container uncheck each other automatically, so these two
    ''' act as a single choice only while they sit in the same panel, group box or tab page.
    ''' </summary>
    Friend WithEvents rbPOSPrintDriverTypeWindows As System.Windows.Forms.RadioButton
    Friend WithEvents rbPOSPrintDriverTypeESCPOS As System.Windows.Forms.RadioButton
    Friend WithEvents Label99 As System.Windows.Forms.Label
    Friend WithEvents txtPOSPostPrintCommand As System.Windows.Forms.TextBox
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents cbPOSPrintLogoOnReceipts As System.Windows.Forms.CheckBox
    Friend WithEvents btnPOSTestTillOpenCommand As System.Windows.Forms.Button
    Friend WithEvents btnPOSTestPostPrintCommand As System.Windows.Forms.Button
    Friend WithEvents tpFinanceRegionalSettings As System.Windows.Forms.TabPage
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents PictureBox28 As System.Windows.Forms.PictureBox
    Friend WithEvents Label103 As System.Windows.Forms.Label
    ''' <summary>
    ''' A ComboBox reports SelectedIndex -1 and SelectedItem Nothing when no entry is chosen, so
    ''' code reading the selected country has to allow for that case.
    ''' </summary>
    Friend WithEvents ddlFinanceRegionalCountries As System.Windows.Forms.ComboBox
    Friend WithEvents txtFinanceRegionTaxName As System.Windows.Forms.TextBox
    Friend WithEvents Label107 As System.Windows.Forms.Label
    Friend WithEvents txtFinanceRegionCurrencySymbol As System.Windows.Forms.TextBox
    Friend WithEvents Label105 As System.Windows.Forms.Label
    ''' <summary>
    ''' ISO 4217 currency codes are three letters, such as GBP or USD, yet nothing in this
    ''' declaration stops longer or shorter text from being entered.
    ''' </summary>
    Friend WithEvents txtFinanceRegionISO4217Code As System.Windows.Forms.TextBox
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents txtFinanceRegionReceiptPrinterCode As System.Windows.Forms.TextBox
    Friend WithEvents Label108 As System.Windows.Forms.Label
    Friend WithEvents lblFinanceRegionReceiptSymbolPreview As System.Windows.Forms.Label
    ''' <summary>
    ''' A GroupBox is its own container, so radio buttons inside it form a group apart from radio
    ''' buttons placed elsewhere on the form.
    ''' </summary>
    Friend WithEvents gbFinanceRegionReceiptCode As System.Windows.Forms.GroupBox
    Friend WithEvents ddlPurchasesDefaultPurchaseTypeID As System.Windows.Forms.ComboBox
    Friend WithEvents Label119 As System.Windows.Forms.Label
    Friend WithEvents cbOrdersPrintSerialNumbers As System.Windows.Forms.CheckBox
    Friend WithEvents tpPOSAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents cbPOSShowClock As System.Windows.Forms.CheckBox
    Friend WithEvents cbPOSShowStockLevels As System.Windows.Forms.CheckBox
    Friend WithEvents Label121 As System.Windows.Forms.Label
    Friend WithEvents Label122 As System.Windows.Forms.Label
    Friend WithEvents PictureBox32 As System.Windows.Forms.PictureBox
    Friend WithEvents tpUpdates As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox33 As System.Windows.Forms.PictureBox
    Friend WithEvents Label124 As System.Windows.Forms.Label
    Friend WithEvents cbGeneralUpdatesEnabled As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' CheckBox.Checked is a Boolean, which matches the Boolean _Original fields below; a check box
    ''' set to ThreeState reports its indeterminate state through CheckState instead.
    ''' </summary>
    Friend WithEvents cbPOSPrintSKUOnReceipts As System.Windows.Forms.CheckBox
    Friend WithEvents cbPOSPrintPaymentSummaryOnReceipts As System.Windows.Forms.CheckBox
    Friend WithEvents tpLoyaltyPoints As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox34 As System.Windows.Forms.PictureBox
    Friend WithEvents lblLoyaltyPoints As System.Windows.Forms.Label
    Friend WithEvents dgvLoyaltyPoints As System.Windows.Forms.DataGridView
    Friend WithEvents cbLoyaltyPointsEnabled As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' TextBox.Text is always a String, so redemption value and expiry days must be converted
    ''' before use as numbers, and text that is not a number fails that conversion.
    ''' </summary>
    Friend WithEvents txtLoyaltyPointsRedeemValue As System.Windows.Forms.TextBox
    Friend WithEvents txtLoyaltyPointsExpiryDays As System.Windows.Forms.TextBox
    Friend WithEvents Label126 As System.Windows.Forms.Label
    Friend WithEvents txtPoleInitCommand As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPoleChangeText As System.Windows.Forms.TextBox
    Friend WithEvents txtPoleTotalText As System.Windows.Forms.TextBox
    Friend WithEvents txtPoleAmountDueText As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal held between Minimum and Maximum; assigning a value outside
    ''' that range throws ArgumentOutOfRangeException, so a stored character count must fit the
    ''' range before it is loaded.
    ''' </summary>
    Friend WithEvents nudPoleCharacters As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents txtProductInfoResizeHigh As System.Windows.Forms.TextBox
    ''' <summary>
    ''' These three fields are typed as TextBox, so only TextBox members such as ReadOnly or
    ''' SelectionStart apply to them.
    ''' </summary>
    Friend WithEvents lblLoyaltyPointsRedemptionValue As System.Windows.Forms.TextBox
    Friend WithEvents lblLoyaltyPointsEarnValue As System.Windows.Forms.TextBox
    Friend WithEvents lblLoyaltyPointsExpiryDays As System.Windows.Forms.TextBox
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents tpPaymentSense As System.Windows.Forms.TabPage
    Friend WithEvents PelviriaHelpButton9 As AquilaControls.PelviriaHelpButton
    ''' <summary>
    ''' Setting Enabled to False on a Panel also disables every control placed inside it, which lets
    ''' one switch turn a whole set of inputs on or off.
    ''' </summary>
    Friend WithEvents pnFinancePaymentSenseControls As Panel
    Friend WithEvents txtFinancePaymentSenseAPIKey As TextBox
    Friend WithEvents txtFinancePaymentSenseHostAddress As TextBox
    Friend WithEvents Label77 As Label
    Friend WithEvents Label78 As Label
    Friend WithEvents ddlFinancePaymentSenseAccount As ComboBox
    Friend WithEvents Label81 As Label
    Friend WithEvents Label80 As Label
    Friend WithEvents cbFinanceEnablePaymentSense As CheckBox
    Friend WithEvents Label75 As Label
    Friend WithEvents Label76 As Label
    Friend WithEvents PictureBox25 As PictureBox
    Friend WithEvents Label2 As Label
    Friend WithEvents btnPaymentSenseRefresh As Button
    ''' <summary>
    ''' DropDownStyle decides whether this ComboBox accepts typed text; with the default DropDown
    ''' style, Text can hold a terminal id that is not one of the listed items.
    ''' </summary>
    Friend WithEvents ddlPaymentSenseTerminalId As ComboBox
    Friend WithEvents lblPaymentSenseTerminalId As Label

    ''' <summary>
    ''' This is Nothing until assigned, and any member call on it before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private ctx As PelviriaEntities

    'General
    'Product Info
    'Document Management
    'Orders and Quotes
    'Customers
    'Email
    Private _OriginalSMTPAuthentication As Boolean

    'EPOS
    Private _OriginalEPOSReceiptEnable As Boolean
    ''' <summary>
    ''' Each _Original Boolean starts as False when the form object is built, so a comparison made
    ''' before the field is set treats the original value as False.
    ''' </summary>
    Private _OriginalEPOSReceiptMultipleLines As Boolean
    Private _OriginalEPOSPoleDisplayEnable As Boolean
    Private _OriginalEPOSLabelPrinterShowManuName As Boolean
    Private _OriginalEPOSAdvancedPrintingEnabled As Boolean
    ''' <summary>
    ''' One Boolean can record only one of the two choices from rbPOSPrintDriverTypeWindows and
    ''' rbPOSPrintDriverTypeESCPOS. A third driver type would not fit in this field.
    ''' </summary>
    Private _OriginalEPOSReceiptESCPOS As Boolean
    Private _OriginalEPOSReceiptPrintLogo As Boolean
    Private _OriginalEPOSShowStockLevels As Boolean
    Private _OriginalEPOSShowClock As Boolean
    Private _OriginalEPOSReceiptShowPaymentSummary As Boolean
    Private _OriginalEPOSReceiptShowProductSKU As Boolean
    'Loyalty points
    Private LoyaltyPointsDefaults As List(Of LoyaltyPointsDefaultsData)
    ''' <summary>
    ''' A DataTable is not tied to a List. Rows added to or edited in this table do not reach
    ''' LoyaltyPointsDefaults, and list changes do not reach the table, unless code copies them
    ''' across.
    ''' </summary>
    Private dtLoyaltyPointsDefaults As DataTable
    'Default Margins
    Private ProductMarginDefaults As List(Of CategoryDefaultsData)
    Private dtProductMarginDefaults As DataTable
    'Orders Quotes
    Private OrderStatusTypes As List(Of OrderStatusType)
    ''' <summary>
    ''' Every List and DataTable field from here down starts as Nothing; reading Count or looping
    ''' over one before it is assigned throws NullReferenceException.
    ''' </summary>
    Private OrderStatuses As List(Of OrderStatus)
    Private dtOrderStatuses As DataTable
    'Finance

    Private PaymentSenseAccounts As List(Of PaymentAccount)
    Private OrderTypes As List(Of OrderType)
    Private dtOrderTypes As DataTable
    Private PurchaseTypes As List(Of PurchaseType)
    Private dtPurchaseTypes As DataTable
    Private CustomerTypes As List(Of CustomerTypesList)
    Private dtCustomerTypes As DataTable
    ''' <summary>
    ''' This is a separate field from CustomerTypes with the same element type. If both are ever
    ''' given the same list, a change through one shows through the other.
    ''' </summary>
    Private CustomerTypes2 As List(Of CustomerTypesList)
    Private CustomerRelationships As List(Of CustomerRelationship)
    Private dtCustomerRelationships As DataTable
    Private PaymentTerms As List(Of PaymentTerm)
    Private dtPaymentTerms As DataTable
    ''' <summary>
    ''' Countries and Computers, like PaymentSenseAccounts and CustomerTypes2, have no DataTable
    ''' field beside them, unlike OrderTypes, PurchaseTypes, CustomerTypes, CustomerRelationships
    ''' and PaymentTerms.
    ''' </summary>
    Private Countries As List(Of Country)
    ''' <summary>
    ''' List(Of Computer) keeps items in insertion order and allows duplicates, so the same computer
    ''' can appear twice unless code checks before adding.
    ''' </summary>
    Private Computers As List(Of Computer)

End Class
