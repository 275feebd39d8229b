Partial Class OptionsForm
    Inherits Pelviria.Classes.DpiAwareForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsForm))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MainBlurbLabel = New System.Windows.Forms.Label()
        Me.MainHeadingLabel = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnDeletePaymentRouting = New System.Windows.Forms.Button()
        Me.btnEditPaymentRouting = New System.Windows.Forms.Button()
        Me.btnAddPaymentRouting = New System.Windows.Forms.Button()
        Me.Label108 = New System.Windows.Forms.Label()
        Me.txtFinanceRegionReceiptPrinterCode = New System.Windows.Forms.TextBox()
        Me.txtFinanceRegionTaxName = New System.Windows.Forms.TextBox()
        Me.Label107 = New System.Windows.Forms.Label()
        Me.txtFinanceRegionCurrencySymbol = New System.Windows.Forms.TextBox()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.txtFinanceRegionISO4217Code = New System.Windows.Forms.TextBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.cbPOSPrintSKUOnReceipts = New System.Windows.Forms.CheckBox()
        Me.cbPOSPrintPaymentSummaryOnReceipts = New System.Windows.Forms.CheckBox()
        Me.btnPOSTestPostPrintCommand = New System.Windows.Forms.Button()
        Me.btnPOSTestTillOpenCommand = New System.Windows.Forms.Button()
        Me.rbPOSPrintDriverTypeWindows = New System.Windows.Forms.RadioButton()
        Me.rbPOSPrintDriverTypeESCPOS = New System.Windows.Forms.RadioButton()
        Me.btnPOSPrintTestReceipt = New System.Windows.Forms.Button()
        Me.txtPrinterColumns = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtTillCurrencySymbol = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPOSPostPrintCommand = New System.Windows.Forms.TextBox()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.txtTillOpenString = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.cbPOSPrintLogoOnReceipts = New System.Windows.Forms.CheckBox()
        Me.btnPoleSendWelcomeMessage = New System.Windows.Forms.Button()
        Me.btnPoleSendInitCommand = New System.Windows.Forms.Button()
        Me.txtPoleInitCommand = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnDocumentPathBrowse = New System.Windows.Forms.Button()
        Me.btnPaymentSenseRefresh = New System.Windows.Forms.Button()
        Me.ddlPaymentSenseTerminalId = New System.Windows.Forms.ComboBox()
        Me.lblPaymentSenseTerminalId = New System.Windows.Forms.Label()
        Me.txtFinancePaymentSenseAPIKey = New System.Windows.Forms.TextBox()
        Me.txtFinancePaymentSenseHostAddress = New System.Windows.Forms.TextBox()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.ddlFinancePaymentSenseAccount = New System.Windows.Forms.ComboBox()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.cbPOSUseProductButtons = New System.Windows.Forms.CheckBox()
        Me.btnDumpImages = New System.Windows.Forms.Button()
        Me.btnProductInfoEditCss = New System.Windows.Forms.Button()
        Me.cbProductInfoUseInlineHtmlStyles = New System.Windows.Forms.CheckBox()
        Me.cbAssembliesAllVersionsUseSameSellPrice = New System.Windows.Forms.CheckBox()
        Me.cbProductsCostPriceAffectsSellPrice = New System.Windows.Forms.CheckBox()
        Me.btnProductsApplyCostPriceDefaults = New System.Windows.Forms.Button()
        Me.btnPurchasesApplyAutoPurchaseProductsBehaviour = New System.Windows.Forms.Button()
        Me.cbAutoPurchaseProducts = New System.Windows.Forms.CheckBox()
        Me.cbAssembliesUseCalculatedCostPrice = New System.Windows.Forms.CheckBox()
        Me.ResetTemporaryAllocationsButton = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.tcMain = New AquilaControls.VertTabControl()
        Me.tpCustomers = New System.Windows.Forms.TabPage()
        Me.tcCustomers = New System.Windows.Forms.TabControl()
        Me.tpCustomersPhoneDialing = New System.Windows.Forms.TabPage()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton11 = New AquilaControls.PelviriaHelpButton()
        Me.PictureBox15 = New System.Windows.Forms.PictureBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.txtCustomersURLSuffix = New System.Windows.Forms.TextBox()
        Me.txtCustomersURLPrefix = New System.Windows.Forms.TextBox()
        Me.tpCustomerTypes = New System.Windows.Forms.TabPage()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton12 = New AquilaControls.PelviriaHelpButton()
        Me.PictureBox20 = New System.Windows.Forms.PictureBox()
        Me.CustomersTypesHeaderLabel = New System.Windows.Forms.Label()
        Me.ddlDefaultCustomerType = New System.Windows.Forms.ComboBox()
        Me.dgvCustomerTypes = New System.Windows.Forms.DataGridView()
        Me.tpCustomersPostcode = New System.Windows.Forms.TabPage()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton13 = New AquilaControls.PelviriaHelpButton()
        Me.hlPurchasePostcodePIN = New System.Windows.Forms.LinkLabel()
        Me.txtPostcodeLookupPIN = New System.Windows.Forms.TextBox()
        Me.lblPostcodeUsername = New System.Windows.Forms.Label()
        Me.cbEnablePostcodeLookups = New System.Windows.Forms.CheckBox()
        Me.PictureBox23 = New System.Windows.Forms.PictureBox()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.tpCustomersAdvanced = New System.Windows.Forms.TabPage()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton14 = New AquilaControls.PelviriaHelpButton()
        Me.btnCustomerChangeNumber = New System.Windows.Forms.Button()
        Me.PictureBox16 = New System.Windows.Forms.PictureBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.tpFinance = New System.Windows.Forms.TabPage()
        Me.tcFinance = New System.Windows.Forms.TabControl()
        Me.tpPaymentRouting = New System.Windows.Forms.TabPage()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton7 = New AquilaControls.PelviriaHelpButton()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.PictureBox22 = New System.Windows.Forms.PictureBox()
        Me.lvPaymentRouting = New System.Windows.Forms.ListView()
        Me.tpPaymentTerms = New System.Windows.Forms.TabPage()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton8 = New AquilaControls.PelviriaHelpButton()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.dgvPaymentTerms = New System.Windows.Forms.DataGridView()
        Me.tpCreditControl = New System.Windows.Forms.TabPage()
        Me.pnCreditControl = New System.Windows.Forms.Panel()
        Me.cbCreditControlInsufficientCreditOverride = New System.Windows.Forms.CheckBox()
        Me.cbCreditControlNoCreditOverride = New System.Windows.Forms.CheckBox()
        Me.ddlCreditControlInsufficientCredit = New System.Windows.Forms.ComboBox()
        Me.cbCreditControlOverduePaymentOverride = New System.Windows.Forms.CheckBox()
        Me.ddlCreditControlOverduePayment = New System.Windows.Forms.ComboBox()
        Me.cbCreditControlOnStopOverride = New System.Windows.Forms.CheckBox()
        Me.ddlCreditControlOnStop = New System.Windows.Forms.ComboBox()
        Me.ddlCreditControlNoCredit = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cbEnableCreditControl = New System.Windows.Forms.CheckBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton23 = New AquilaControls.PelviriaHelpButton()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tpFinanceRegionalSettings = New System.Windows.Forms.TabPage()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton10 = New AquilaControls.PelviriaHelpButton()
        Me.gbFinanceRegionReceiptCode = New System.Windows.Forms.GroupBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.lblFinanceRegionReceiptSymbolPreview = New System.Windows.Forms.Label()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.ddlFinanceRegionalCountries = New System.Windows.Forms.ComboBox()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.PictureBox28 = New System.Windows.Forms.PictureBox()
        Me.tpPaymentSense = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PelviriaHelpButton9 = New AquilaControls.PelviriaHelpButton()
        Me.pnFinancePaymentSenseControls = New System.Windows.Forms.Panel()
        Me.cbFinanceEnablePaymentSense = New System.Windows.Forms.CheckBox()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.PictureBox25 = New System.Windows.Forms.PictureBox()
        Me.tpQuotesInvoices = New System.Windows.Forms.TabPage()
        Me.tcOrdersAndQuotes = New System.Windows.Forms.TabControl()
        Me.tpOrderStatuses = New System.Windows.Forms.TabPage()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton4 = New AquilaControls.PelviriaHelpButton()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.PictureBox30 = New System.Windows.Forms.PictureBox()
        Me.ddlDefaultOrderStatus = New System.Windows.Forms.ComboBox()
        Me.dgvOrderStatuses = New System.Windows.Forms.DataGridView()
        Me.StatusIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OrderStatusDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ddlOrderStatusTypes = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.dgvOrderStatusSystem = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvOrderStatusDefaultType = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.tpOrderTypes = New System.Windows.Forms.TabPage()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton5 = New AquilaControls.PelviriaHelpButton()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.dgvOrderTypes = New System.Windows.Forms.DataGridView()
        Me.OrderTypeIdDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionDataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tpOrdersQuotesAdvanced = New System.Windows.Forms.TabPage()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton6 = New AquilaControls.PelviriaHelpButton()
        Me.txtSerialNumberColumnName = New System.Windows.Forms.TextBox()
        Me.lblOrdersSerialNumberCol = New System.Windows.Forms.Label()
        Me.cbShowSerialNumberColumn = New System.Windows.Forms.CheckBox()
        Me.PictureBox21 = New System.Windows.Forms.PictureBox()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.btnOrderQuoteChangeNumber = New System.Windows.Forms.Button()
        Me.PictureBox18 = New System.Windows.Forms.PictureBox()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.tpEPOS = New System.Windows.Forms.TabPage()
        Me.tcEPOSOptions = New System.Windows.Forms.TabControl()
        Me.tpEPOSOptionsReceiptPrinter = New System.Windows.Forms.TabPage()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton1 = New AquilaControls.PelviriaHelpButton()
        Me.cbEnableAdvancedPrintOptions = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.btnPOSAdvancedPrintOptions = New System.Windows.Forms.Button()
        Me.btnReceiptText = New System.Windows.Forms.Button()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cbEnableReceiptPrinter = New System.Windows.Forms.CheckBox()
        Me.cbReceiptPrintMultipleLines = New System.Windows.Forms.CheckBox()
        Me.cbReceiptPrinter = New System.Windows.Forms.ComboBox()
        Me.tpEPOSOptionsPoleDisplay = New System.Windows.Forms.TabPage()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton2 = New AquilaControls.PelviriaHelpButton()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.txtPoleDisplayCurrencySymbol = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.txtPoleChangeText = New System.Windows.Forms.TextBox()
        Me.txtPoleTotalText = New System.Windows.Forms.TextBox()
        Me.txtPoleAmountDueText = New System.Windows.Forms.TextBox()
        Me.txtIdlePoleText = New System.Windows.Forms.TextBox()
        Me.cbEnablePoleDisplay = New System.Windows.Forms.CheckBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.nudPoleCharacters = New System.Windows.Forms.NumericUpDown()
        Me.nudPoleLines = New System.Windows.Forms.NumericUpDown()
        Me.nudComPort = New System.Windows.Forms.NumericUpDown()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label125 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.tpPOSAdvanced = New System.Windows.Forms.TabPage()
        Me.PelviriaHelpButton3 = New AquilaControls.PelviriaHelpButton()
        Me.cbPOSShowClock = New System.Windows.Forms.CheckBox()
        Me.cbPOSShowStockLevels = New System.Windows.Forms.CheckBox()
        Me.Label121 = New System.Windows.Forms.Label()
        Me.Label122 = New System.Windows.Forms.Label()
        Me.PictureBox32 = New System.Windows.Forms.PictureBox()
        Me.tpProducts = New System.Windows.Forms.TabPage()
        Me.tcProducts = New System.Windows.Forms.TabControl()
        Me.tpDefaultMargins = New System.Windows.Forms.TabPage()
        Me.txtSummaryDefaultMargins = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton16 = New AquilaControls.PelviriaHelpButton()
        Me.cbUpdateSubcategoryMargins = New System.Windows.Forms.CheckBox()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.dgvDefaultMargins = New System.Windows.Forms.DataGridView()
        Me.Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TradeMargin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RetailMargin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TradeMarkup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RetailMarkup = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CategoryOptionsId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.IsSubCategory = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.OriginalCategoryId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ParentCategoryId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tpProductInfo = New System.Windows.Forms.TabPage()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.txtProductInfoJPGQuality = New System.Windows.Forms.TextBox()
        Me.txtSummaryProductInfo = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton17 = New AquilaControls.PelviriaHelpButton()
        Me.pnProductsInfoResizeControls = New System.Windows.Forms.Panel()
        Me.txtProductInfoResizeBackground = New System.Windows.Forms.TextBox()
        Me.txtProductInfoResizePad = New System.Windows.Forms.TextBox()
        Me.txtProductInfoResizeHigh = New System.Windows.Forms.TextBox()
        Me.txtProductInfoResizeWide = New System.Windows.Forms.TextBox()
        Me.rbResizeHeight = New System.Windows.Forms.RadioButton()
        Me.rbResizeWidth = New System.Windows.Forms.RadioButton()
        Me.pnProductInfoBGColour = New System.Windows.Forms.Panel()
        Me.txtProductInfoSquareSize = New System.Windows.Forms.TextBox()
        Me.txtProductInfoHeight = New System.Windows.Forms.TextBox()
        Me.txtProductInfoWidth = New System.Windows.Forms.TextBox()
        Me.rbProductInfoResizeSquare = New System.Windows.Forms.RadioButton()
        Me.cbProductInfoResizeImages = New System.Windows.Forms.CheckBox()
        Me.PictureBox27 = New System.Windows.Forms.PictureBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.tpAssemblies = New System.Windows.Forms.TabPage()
        Me.PelviriaHelpButton24 = New AquilaControls.PelviriaHelpButton()
        Me.pnAssemblyControls = New System.Windows.Forms.Panel()
        Me.cbAssembliesEnabled = New System.Windows.Forms.CheckBox()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.PictureBox24 = New System.Windows.Forms.PictureBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.tpLoyaltyPoints = New System.Windows.Forms.TabPage()
        Me.TextBox30 = New System.Windows.Forms.TextBox()
        Me.lblLoyaltyPointsExpiryDays = New System.Windows.Forms.TextBox()
        Me.lblLoyaltyPointsRedemptionValue = New System.Windows.Forms.TextBox()
        Me.lblLoyaltyPointsEarnValue = New System.Windows.Forms.TextBox()
        Me.txtLoyaltyPointsDefaultsTitle = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.txtLoyaltyPointsEarnValue = New System.Windows.Forms.TextBox()
        Me.Label126 = New System.Windows.Forms.Label()
        Me.txtLoyaltyPointsExpiryDays = New System.Windows.Forms.TextBox()
        Me.txtLoyaltyPointsRedeemValue = New System.Windows.Forms.TextBox()
        Me.cbLoyaltyPointsEnabled = New System.Windows.Forms.CheckBox()
        Me.dgvLoyaltyPoints = New System.Windows.Forms.DataGridView()
        Me.Category = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DefaultLoyaltyPoints = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SubCategory = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.lblLoyaltyPoints = New System.Windows.Forms.Label()
        Me.PictureBox34 = New System.Windows.Forms.PictureBox()
        Me.tpProductsAdvanced = New System.Windows.Forms.TabPage()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox29 = New System.Windows.Forms.PictureBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtSummaryAdvancedProducts = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton18 = New AquilaControls.PelviriaHelpButton()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.PictureBox17 = New System.Windows.Forms.PictureBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.tpPurchasing = New System.Windows.Forms.TabPage()
        Me.tcPurchases = New System.Windows.Forms.TabControl()
        Me.tpPurchasesTypes = New System.Windows.Forms.TabPage()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton19 = New AquilaControls.PelviriaHelpButton()
        Me.ddlPurchasesDefaultPurchaseTypeID = New System.Windows.Forms.ComboBox()
        Me.Label119 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.dgvPurchaseTypes = New System.Windows.Forms.DataGridView()
        Me.tpAutoPurchaser = New System.Windows.Forms.TabPage()
        Me.TextBox33 = New System.Windows.Forms.TextBox()
        Me.PictureBox31 = New System.Windows.Forms.PictureBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.tpPurchasesAdvanced = New System.Windows.Forms.TabPage()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton20 = New AquilaControls.PelviriaHelpButton()
        Me.btnPurchasesChangeNumber = New System.Windows.Forms.Button()
        Me.PictureBox19 = New System.Windows.Forms.PictureBox()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.tpGeneral = New System.Windows.Forms.TabPage()
        Me.tcGeneral = New System.Windows.Forms.TabControl()
        Me.tpDocumentManagement = New System.Windows.Forms.TabPage()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton21 = New AquilaControls.PelviriaHelpButton()
        Me.pnDocumentsRootPath = New System.Windows.Forms.Panel()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.cbDocumentEnableOutlook = New System.Windows.Forms.CheckBox()
        Me.txtDocumentPath = New System.Windows.Forms.TextBox()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.PictureBox26 = New System.Windows.Forms.PictureBox()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.cbDocumentManagementEnabled = New System.Windows.Forms.CheckBox()
        Me.tpEmail = New System.Windows.Forms.TabPage()
        Me.cbSMTPSTARTTLS = New System.Windows.Forms.CheckBox()
        Me.txtSMTPPort = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.PelviriaHelpButton22 = New AquilaControls.PelviriaHelpButton()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.txtSMTPPassword = New System.Windows.Forms.TextBox()
        Me.txtSMTPUsername = New System.Windows.Forms.TextBox()
        Me.txtSMTPSender = New System.Windows.Forms.TextBox()
        Me.txtSMTPServer = New System.Windows.Forms.TextBox()
        Me.lblSMTPPassword = New System.Windows.Forms.Label()
        Me.lblSMTPUsername = New System.Windows.Forms.Label()
        Me.cbSMTPAuthentication = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblSMTPServer = New System.Windows.Forms.Label()
        Me.tpUpdates = New System.Windows.Forms.TabPage()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.cbGeneralUpdatesEnabled = New System.Windows.Forms.CheckBox()
        Me.PictureBox33 = New System.Windows.Forms.PictureBox()
        Me.Label124 = New System.Windows.Forms.Label()
        Me.tpOther = New System.Windows.Forms.TabPage()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.cbCALDARIAEnableTaskScheduler = New System.Windows.Forms.CheckBox()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.tcMain.SuspendLayout()
        Me.tpCustomers.SuspendLayout()
        Me.tcCustomers.SuspendLayout()
        Me.tpCustomersPhoneDialing.SuspendLayout()
        CType(Me.PelviriaHelpButton11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox15, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCustomerTypes.SuspendLayout()
        CType(Me.PelviriaHelpButton12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCustomerTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCustomersPostcode.SuspendLayout()
        CType(Me.PelviriaHelpButton13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox23, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCustomersAdvanced.SuspendLayout()
        CType(Me.PelviriaHelpButton14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox16, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpFinance.SuspendLayout()
        Me.tcFinance.SuspendLayout()
        Me.tpPaymentRouting.SuspendLayout()
        CType(Me.PelviriaHelpButton7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox22, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPaymentTerms.SuspendLayout()
        CType(Me.PelviriaHelpButton8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPaymentTerms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpCreditControl.SuspendLayout()
        Me.pnCreditControl.SuspendLayout()
        CType(Me.PelviriaHelpButton23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpFinanceRegionalSettings.SuspendLayout()
        CType(Me.PelviriaHelpButton10, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFinanceRegionReceiptCode.SuspendLayout()
        CType(Me.PictureBox28, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPaymentSense.SuspendLayout()
        CType(Me.PelviriaHelpButton9, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnFinancePaymentSenseControls.SuspendLayout()
        CType(Me.PictureBox25, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpQuotesInvoices.SuspendLayout()
        Me.tcOrdersAndQuotes.SuspendLayout()
        Me.tpOrderStatuses.SuspendLayout()
        CType(Me.PelviriaHelpButton4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvOrderStatuses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpOrderTypes.SuspendLayout()
        CType(Me.PelviriaHelpButton5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvOrderTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpOrdersQuotesAdvanced.SuspendLayout()
        CType(Me.PelviriaHelpButton6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox18, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpEPOS.SuspendLayout()
        Me.tcEPOSOptions.SuspendLayout()
        Me.tpEPOSOptionsReceiptPrinter.SuspendLayout()
        CType(Me.PelviriaHelpButton1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpEPOSOptionsPoleDisplay.SuspendLayout()
        CType(Me.PelviriaHelpButton2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPoleCharacters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudPoleLines, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudComPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPOSAdvanced.SuspendLayout()
        CType(Me.PelviriaHelpButton3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox32, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpProducts.SuspendLayout()
        Me.tcProducts.SuspendLayout()
        Me.tpDefaultMargins.SuspendLayout()
        CType(Me.PelviriaHelpButton16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvDefaultMargins, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpProductInfo.SuspendLayout()
        CType(Me.PelviriaHelpButton17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnProductsInfoResizeControls.SuspendLayout()
        CType(Me.PictureBox27, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAssemblies.SuspendLayout()
        CType(Me.PelviriaHelpButton24, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnAssemblyControls.SuspendLayout()
        CType(Me.PictureBox24, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpLoyaltyPoints.SuspendLayout()
        CType(Me.dgvLoyaltyPoints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox34, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpProductsAdvanced.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PelviriaHelpButton18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox17, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPurchasing.SuspendLayout()
        Me.tcPurchases.SuspendLayout()
        Me.tpPurchasesTypes.SuspendLayout()
        CType(Me.PelviriaHelpButton19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPurchaseTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAutoPurchaser.SuspendLayout()
        CType(Me.PictureBox31, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpPurchasesAdvanced.SuspendLayout()
        CType(Me.PelviriaHelpButton20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox19, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpGeneral.SuspendLayout()
        Me.tcGeneral.SuspendLayout()
        Me.tpDocumentManagement.SuspendLayout()
        CType(Me.PelviriaHelpButton21, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnDocumentsRootPath.SuspendLayout()
        CType(Me.PictureBox26, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpEmail.SuspendLayout()
        CType(Me.PelviriaHelpButton22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpUpdates.SuspendLayout()
        CType(Me.PictureBox33, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpOther.SuspendLayout()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(412, 13)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnApply.Location = New System.Drawing.Point(493, 13)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 1
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(574, 13)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.MainBlurbLabel)
        Me.Panel1.Controls.Add(Me.MainHeadingLabel)
        Me.Panel1.Controls.Add(Me.PictureBox4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(662, 119)
        Me.Panel1.TabIndex = 1
        '
        'MainBlurbLabel
        '
        Me.MainBlurbLabel.Location = New System.Drawing.Point(101, 23)
        Me.MainBlurbLabel.Name = "MainBlurbLabel"
        Me.MainBlurbLabel.Size = New System.Drawing.Size(503, 85)
        Me.MainBlurbLabel.TabIndex = 2
        Me.MainBlurbLabel.Text = resources.GetString("MainBlurbLabel.Text")
        '
        'MainHeadingLabel
        '
        Me.MainHeadingLabel.AutoSize = True
        Me.MainHeadingLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MainHeadingLabel.Location = New System.Drawing.Point(101, 6)
        Me.MainHeadingLabel.Name = "MainHeadingLabel"
        Me.MainHeadingLabel.Size = New System.Drawing.Size(93, 15)
        Me.MainHeadingLabel.TabIndex = 1
        Me.MainHeadingLabel.Text = "Pelviria Options..."
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(12, 7)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(71, 68)
        Me.PictureBox4.TabIndex = 0
        Me.PictureBox4.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.btnOK)
        Me.Panel2.Controls.Add(Me.btnCancel)
        Me.Panel2.Controls.Add(Me.btnApply)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(0, 643)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(662, 48)
        Me.Panel2.TabIndex = 2
        '
        'btnDeletePaymentRouting
        '
        Me.btnDeletePaymentRouting.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDeletePaymentRouting.Enabled = False
        Me.btnDeletePaymentRouting.Location = New System.Drawing.Point(430, 229)
        Me.btnDeletePaymentRouting.Name = "btnDeletePaymentRouting"
        Me.btnDeletePaymentRouting.Size = New System.Drawing.Size(83, 23)
        Me.btnDeletePaymentRouting.TabIndex = 30
        Me.btnDeletePaymentRouting.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.btnDeletePaymentRouting, "Delete the selected computer")
        Me.btnDeletePaymentRouting.UseVisualStyleBackColor = True
        '
        'btnEditPaymentRouting
        '
        Me.btnEditPaymentRouting.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEditPaymentRouting.Enabled = False
        Me.btnEditPaymentRouting.Location = New System.Drawing.Point(430, 200)
        Me.btnEditPaymentRouting.Name = "btnEditPaymentRouting"
        Me.btnEditPaymentRouting.Size = New System.Drawing.Size(83, 23)
        Me.btnEditPaymentRouting.TabIndex = 30
        Me.btnEditPaymentRouting.Text = "&Edit"
        Me.ToolTip1.SetToolTip(Me.btnEditPaymentRouting, "Edit payment routing for the selected computer")
        Me.btnEditPaymentRouting.UseVisualStyleBackColor = True
        '
        'btnAddPaymentRouting
        '
        Me.btnAddPaymentRouting.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAddPaymentRouting.Location = New System.Drawing.Point(430, 171)
        Me.btnAddPaymentRouting.Name = "btnAddPaymentRouting"
        Me.btnAddPaymentRouting.Size = New System.Drawing.Size(83, 23)
        Me.btnAddPaymentRouting.TabIndex = 30
        Me.btnAddPaymentRouting.Text = "&Add"
        Me.ToolTip1.SetToolTip(Me.btnAddPaymentRouting, "Add a new computer to the list, and configure payment routing for it")
        Me.btnAddPaymentRouting.UseVisualStyleBackColor = True
        '
        'Label108
        '
        Me.Label108.ForeColor = System.Drawing.Color.Blue
        Me.Label108.Location = New System.Drawing.Point(16, 10)
        Me.Label108.Name = "Label108"
        Me.Label108.Size = New System.Drawing.Size(215, 32)
        Me.Label108.TabIndex = 39
        Me.Label108.Text = "Receipt Printer Currency Symbol Code"
        Me.Label108.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label108, resources.GetString("Label108.ToolTip"))
        '
        'txtFinanceRegionReceiptPrinterCode
        '
        Me.txtFinanceRegionReceiptPrinterCode.ForeColor = System.Drawing.Color.Blue
        Me.txtFinanceRegionReceiptPrinterCode.Location = New System.Drawing.Point(234, 17)
        Me.txtFinanceRegionReceiptPrinterCode.Name = "txtFinanceRegionReceiptPrinterCode"
        Me.txtFinanceRegionReceiptPrinterCode.Size = New System.Drawing.Size(78, 23)
        Me.txtFinanceRegionReceiptPrinterCode.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtFinanceRegionReceiptPrinterCode, resources.GetString("txtFinanceRegionReceiptPrinterCode.ToolTip"))
        '
        'txtFinanceRegionTaxName
        '
        Me.txtFinanceRegionTaxName.Location = New System.Drawing.Point(312, 269)
        Me.txtFinanceRegionTaxName.Name = "txtFinanceRegionTaxName"
        Me.txtFinanceRegionTaxName.Size = New System.Drawing.Size(78, 23)
        Me.txtFinanceRegionTaxName.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtFinanceRegionTaxName, "The Tax Name is printed on invoices and receipts to describe the tax that is used" &
        " in your country." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is usually a value such as 'Tax', 'VAT' or 'GST' for e" &
        "xample.")
        '
        'Label107
        '
        Me.Label107.AutoSize = True
        Me.Label107.Location = New System.Drawing.Point(91, 272)
        Me.Label107.Name = "Label107"
        Me.Label107.Size = New System.Drawing.Size(59, 15)
        Me.Label107.TabIndex = 37
        Me.Label107.Text = "Tax Name"
        Me.ToolTip1.SetToolTip(Me.Label107, "The Tax Name is printed on invoices and receipts to describe the tax that is used" &
        " in your country." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is usually a value such as 'Tax', 'VAT' or 'GST' for e" &
        "xample.")
        '
        'txtFinanceRegionCurrencySymbol
        '
        Me.txtFinanceRegionCurrencySymbol.Location = New System.Drawing.Point(312, 236)
        Me.txtFinanceRegionCurrencySymbol.Name = "txtFinanceRegionCurrencySymbol"
        Me.txtFinanceRegionCurrencySymbol.Size = New System.Drawing.Size(78, 23)
        Me.txtFinanceRegionCurrencySymbol.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtFinanceRegionCurrencySymbol, "Here you can set the currency symbol that will appear on your invoices, receipts " &
        "and purchases." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This can be a single symbol such as '£' or a combinati" &
        "on of symbols such as 'Lek'.")
        '
        'Label105
        '
        Me.Label105.AutoSize = True
        Me.Label105.Location = New System.Drawing.Point(91, 239)
        Me.Label105.Name = "Label105"
        Me.Label105.Size = New System.Drawing.Size(98, 15)
        Me.Label105.TabIndex = 37
        Me.Label105.Text = "Currency Symbol"
        Me.ToolTip1.SetToolTip(Me.Label105, "Here you can set the currency symbol that will appear on your invoices, receipts " &
        "and purchases." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This can be a single symbol such as '£' or a combinati" &
        "on of symbols such as 'Lek'.")
        '
        'txtFinanceRegionISO4217Code
        '
        Me.txtFinanceRegionISO4217Code.Location = New System.Drawing.Point(312, 203)
        Me.txtFinanceRegionISO4217Code.Name = "txtFinanceRegionISO4217Code"
        Me.txtFinanceRegionISO4217Code.Size = New System.Drawing.Size(78, 23)
        Me.txtFinanceRegionISO4217Code.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtFinanceRegionISO4217Code, "This is the three letter ISO 4217 currency code for your country such as" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "GBP, EUR, USD etc..." &
        "")
        '
        'Label104
        '
        Me.Label104.AutoSize = True
        Me.Label104.Location = New System.Drawing.Point(91, 206)
        Me.Label104.Name = "Label104"
        Me.Label104.Size = New System.Drawing.Size(83, 15)
        Me.Label104.TabIndex = 37
        Me.Label104.Text = "ISO 4217 Code"
        Me.ToolTip1.SetToolTip(Me.Label104, "This is the three letter ISO 4217 currency code for your country such as" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "GBP, EUR, USD etc..." &
        "")
        '
        'cbPOSPrintSKUOnReceipts
        '
        Me.cbPOSPrintSKUOnReceipts.Enabled = False
        Me.cbPOSPrintSKUOnReceipts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbPOSPrintSKUOnReceipts.Location = New System.Drawing.Point(14, 285)
        Me.cbPOSPrintSKUOnReceipts.Name = "cbPOSPrintSKUOnReceipts"
        Me.cbPOSPrintSKUOnReceipts.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbPOSPrintSKUOnReceipts.Size = New System.Drawing.Size(392, 26)
        Me.cbPOSPrintSKUOnReceipts.TabIndex = 40
        Me.cbPOSPrintSKUOnReceipts.Text = "Print product SKU on receipts"
        Me.ToolTip1.SetToolTip(Me.cbPOSPrintSKUOnReceipts, "Tick this box if you would like to print your company logo " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "at the top of your receipts. The receipt l" &
        "ogo is located at" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "'\images\EPOSReceiptLogo.bmp'.")
        Me.cbPOSPrintSKUOnReceipts.UseVisualStyleBackColor = True
        '
        'cbPOSPrintPaymentSummaryOnReceipts
        '
        Me.cbPOSPrintPaymentSummaryOnReceipts.Enabled = False
        Me.cbPOSPrintPaymentSummaryOnReceipts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbPOSPrintPaymentSummaryOnReceipts.Location = New System.Drawing.Point(14, 262)
        Me.cbPOSPrintPaymentSummaryOnReceipts.Name = "cbPOSPrintPaymentSummaryOnReceipts"
        Me.cbPOSPrintPaymentSummaryOnReceipts.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbPOSPrintPaymentSummaryOnReceipts.Size = New System.Drawing.Size(392, 26)
        Me.cbPOSPrintPaymentSummaryOnReceipts.TabIndex = 39
        Me.cbPOSPrintPaymentSummaryOnReceipts.Text = "Print payment summary on receipts"
        Me.ToolTip1.SetToolTip(Me.cbPOSPrintPaymentSummaryOnReceipts, "Tick this box if you would like to print your company logo " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "at the top of your receipts. The receipt l" &
        "ogo is located at" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "'\images\EPOSReceiptLogo.bmp'.")
        Me.cbPOSPrintPaymentSummaryOnReceipts.UseVisualStyleBackColor = True
        '
        'btnPOSTestPostPrintCommand
        '
        Me.btnPOSTestPostPrintCommand.Image = CType(resources.GetObject("btnPOSTestPostPrintCommand.Image"), System.Drawing.Image)
        Me.btnPOSTestPostPrintCommand.Location = New System.Drawing.Point(412, 335)
        Me.btnPOSTestPostPrintCommand.Name = "btnPOSTestPostPrintCommand"
        Me.btnPOSTestPostPrintCommand.Size = New System.Drawing.Size(30, 23)
        Me.btnPOSTestPostPrintCommand.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.btnPOSTestPostPrintCommand, "Test post print command. This will immediately send the post print " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "command to your receipt pr" &
        "inter for test purposes. This is also a " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "handy way of sending any ESC/POS command to you" &
        "r printer.")
        Me.btnPOSTestPostPrintCommand.UseVisualStyleBackColor = True
        '
        'btnPOSTestTillOpenCommand
        '
        Me.btnPOSTestTillOpenCommand.Image = CType(resources.GetObject("btnPOSTestTillOpenCommand.Image"), System.Drawing.Image)
        Me.btnPOSTestTillOpenCommand.Location = New System.Drawing.Point(412, 309)
        Me.btnPOSTestTillOpenCommand.Name = "btnPOSTestTillOpenCommand"
        Me.btnPOSTestTillOpenCommand.Size = New System.Drawing.Size(30, 23)
        Me.btnPOSTestTillOpenCommand.TabIndex = 38
        Me.ToolTip1.SetToolTip(Me.btnPOSTestTillOpenCommand, "Test till open command. This will immediately send the till open " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "command to your receipt printe" &
        "r for test purposes.")
        Me.btnPOSTestTillOpenCommand.UseVisualStyleBackColor = True
        '
        'rbPOSPrintDriverTypeWindows
        '
        Me.rbPOSPrintDriverTypeWindows.AutoSize = True
        Me.rbPOSPrintDriverTypeWindows.ForeColor = System.Drawing.Color.Blue
        Me.rbPOSPrintDriverTypeWindows.Location = New System.Drawing.Point(341, 189)
        Me.rbPOSPrintDriverTypeWindows.Name = "rbPOSPrintDriverTypeWindows"
        Me.rbPOSPrintDriverTypeWindows.Size = New System.Drawing.Size(74, 19)
        Me.rbPOSPrintDriverTypeWindows.TabIndex = 37
        Me.rbPOSPrintDriverTypeWindows.Text = "Windows"
        Me.ToolTip1.SetToolTip(Me.rbPOSPrintDriverTypeWindows, "Choose this setting if you are not using an ESC/POS compatible " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "receipt printer or are having tro" &
        "uble with ESC/POS printing.")
        Me.rbPOSPrintDriverTypeWindows.UseVisualStyleBackColor = True
        '
        'rbPOSPrintDriverTypeESCPOS
        '
        Me.rbPOSPrintDriverTypeESCPOS.AutoSize = True
        Me.rbPOSPrintDriverTypeESCPOS.Checked = True
        Me.rbPOSPrintDriverTypeESCPOS.ForeColor = System.Drawing.Color.Blue
        Me.rbPOSPrintDriverTypeESCPOS.Location = New System.Drawing.Point(202, 189)
        Me.rbPOSPrintDriverTypeESCPOS.Name = "rbPOSPrintDriverTypeESCPOS"
        Me.rbPOSPrintDriverTypeESCPOS.Size = New System.Drawing.Size(72, 19)
        Me.rbPOSPrintDriverTypeESCPOS.TabIndex = 37
        Me.rbPOSPrintDriverTypeESCPOS.TabStop = True
        Me.rbPOSPrintDriverTypeESCPOS.Text = "ESC/POS"
        Me.ToolTip1.SetToolTip(Me.rbPOSPrintDriverTypeESCPOS, "Recommended setting for thermal receipt printers.")
        Me.rbPOSPrintDriverTypeESCPOS.UseVisualStyleBackColor = True
        '
        'btnPOSPrintTestReceipt
        '
        Me.btnPOSPrintTestReceipt.Image = CType(resources.GetObject("btnPOSPrintTestReceipt.Image"), System.Drawing.Image)
        Me.btnPOSPrintTestReceipt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPOSPrintTestReceipt.Location = New System.Drawing.Point(248, 430)
        Me.btnPOSPrintTestReceipt.Name = "btnPOSPrintTestReceipt"
        Me.btnPOSPrintTestReceipt.Size = New System.Drawing.Size(155, 23)
        Me.btnPOSPrintTestReceipt.TabIndex = 36
        Me.btnPOSPrintTestReceipt.Text = "Print &Test Receipt..."
        Me.btnPOSPrintTestReceipt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.btnPOSPrintTestReceipt, resources.GetString("btnPOSPrintTestReceipt.ToolTip"))
        Me.btnPOSPrintTestReceipt.UseVisualStyleBackColor = True
        '
        'txtPrinterColumns
        '
        Me.txtPrinterColumns.Enabled = False
        Me.txtPrinterColumns.ForeColor = System.Drawing.Color.Blue
        Me.txtPrinterColumns.Location = New System.Drawing.Point(358, 363)
        Me.txtPrinterColumns.Name = "txtPrinterColumns"
        Me.txtPrinterColumns.Size = New System.Drawing.Size(49, 23)
        Me.txtPrinterColumns.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txtPrinterColumns, "Set the column width of your printer in characters." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "If your printer print" &
        "s 40 characters wide then enter 40 here.")
        '
        'Label16
        '
        Me.Label16.ForeColor = System.Drawing.Color.Blue
        Me.Label16.Location = New System.Drawing.Point(266, 364)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(86, 20)
        Me.Label16.TabIndex = 17
        Me.Label16.Text = "Column Width"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label16, "Set the column width of your printer in characters.")
        '
        'txtTillCurrencySymbol
        '
        Me.txtTillCurrencySymbol.Enabled = False
        Me.txtTillCurrencySymbol.ForeColor = System.Drawing.Color.Blue
        Me.txtTillCurrencySymbol.Location = New System.Drawing.Point(202, 363)
        Me.txtTillCurrencySymbol.Name = "txtTillCurrencySymbol"
        Me.txtTillCurrencySymbol.Size = New System.Drawing.Size(58, 23)
        Me.txtTillCurrencySymbol.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txtTillCurrencySymbol, resources.GetString("txtTillCurrencySymbol.ToolTip"))
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(14, 359)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(170, 26)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Currency Symbol Code"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label6, resources.GetString("Label6.ToolTip"))
        '
        'txtPOSPostPrintCommand
        '
        Me.txtPOSPostPrintCommand.Enabled = False
        Me.txtPOSPostPrintCommand.ForeColor = System.Drawing.Color.Blue
        Me.txtPOSPostPrintCommand.Location = New System.Drawing.Point(202, 337)
        Me.txtPOSPostPrintCommand.Name = "txtPOSPostPrintCommand"
        Me.txtPOSPostPrintCommand.Size = New System.Drawing.Size(205, 23)
        Me.txtPOSPostPrintCommand.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txtPOSPostPrintCommand, resources.GetString("txtPOSPostPrintCommand.ToolTip"))
        '
        'Label100
        '
        Me.Label100.ForeColor = System.Drawing.Color.Blue
        Me.Label100.Location = New System.Drawing.Point(14, 333)
        Me.Label100.Name = "Label100"
        Me.Label100.Size = New System.Drawing.Size(170, 26)
        Me.Label100.TabIndex = 17
        Me.Label100.Text = "Post Print Command"
        Me.Label100.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label100, resources.GetString("Label100.ToolTip"))
        '
        'txtTillOpenString
        '
        Me.txtTillOpenString.Enabled = False
        Me.txtTillOpenString.ForeColor = System.Drawing.Color.Blue
        Me.txtTillOpenString.Location = New System.Drawing.Point(202, 311)
        Me.txtTillOpenString.Name = "txtTillOpenString"
        Me.txtTillOpenString.Size = New System.Drawing.Size(205, 23)
        Me.txtTillOpenString.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txtTillOpenString, "When using an ESC/POS printer, this is the string of characters that " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "will be sent to the recei" &
        "pt printer to trigger the till to open." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Enter decimal values separ" &
        "ated by commas with no spaces." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'Label22
        '
        Me.Label22.ForeColor = System.Drawing.Color.Blue
        Me.Label22.Location = New System.Drawing.Point(20, 307)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(164, 26)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "Till Open Command"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label22, "When using an ESC/POS printer, this is the string of characters that " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "will be sent to the recei" &
        "pt printer to trigger the till to open." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Enter decimal values separ" &
        "ated by commas with no spaces.")
        '
        'cbPOSPrintLogoOnReceipts
        '
        Me.cbPOSPrintLogoOnReceipts.Enabled = False
        Me.cbPOSPrintLogoOnReceipts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbPOSPrintLogoOnReceipts.Location = New System.Drawing.Point(14, 239)
        Me.cbPOSPrintLogoOnReceipts.Name = "cbPOSPrintLogoOnReceipts"
        Me.cbPOSPrintLogoOnReceipts.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.cbPOSPrintLogoOnReceipts.Size = New System.Drawing.Size(392, 26)
        Me.cbPOSPrintLogoOnReceipts.TabIndex = 2
        Me.cbPOSPrintLogoOnReceipts.Text = "Print logo on receipts"
        Me.ToolTip1.SetToolTip(Me.cbPOSPrintLogoOnReceipts, "Tick this box if you would like to print your company logo " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "at the top of your receipts. The receipt l" &
        "ogo is located at" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "'\images\EPOSReceiptLogo.bmp'.")
        Me.cbPOSPrintLogoOnReceipts.UseVisualStyleBackColor = True
        '
        'btnPoleSendWelcomeMessage
        '
        Me.btnPoleSendWelcomeMessage.Enabled = False
        Me.btnPoleSendWelcomeMessage.Image = CType(resources.GetObject("btnPoleSendWelcomeMessage.Image"), System.Drawing.Image)
        Me.btnPoleSendWelcomeMessage.Location = New System.Drawing.Point(461, 299)
        Me.btnPoleSendWelcomeMessage.Name = "btnPoleSendWelcomeMessage"
        Me.btnPoleSendWelcomeMessage.Size = New System.Drawing.Size(30, 22)
        Me.btnPoleSendWelcomeMessage.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.btnPoleSendWelcomeMessage, "Click to send the welcome text directly to the pole display." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "This is a handy way to preview how your message w" &
        "ill look.")
        Me.btnPoleSendWelcomeMessage.UseVisualStyleBackColor = True
        '
        'btnPoleSendInitCommand
        '
        Me.btnPoleSendInitCommand.Enabled = False
        Me.btnPoleSendInitCommand.Image = CType(resources.GetObject("btnPoleSendInitCommand.Image"), System.Drawing.Image)
        Me.btnPoleSendInitCommand.Location = New System.Drawing.Point(461, 273)
        Me.btnPoleSendInitCommand.Name = "btnPoleSendInitCommand"
        Me.btnPoleSendInitCommand.Size = New System.Drawing.Size(30, 22)
        Me.btnPoleSendInitCommand.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.btnPoleSendInitCommand, resources.GetString("btnPoleSendInitCommand.ToolTip"))
        Me.btnPoleSendInitCommand.UseVisualStyleBackColor = True
        '
        'txtPoleInitCommand
        '
        Me.txtPoleInitCommand.Enabled = False
        Me.txtPoleInitCommand.Location = New System.Drawing.Point(166, 274)
        Me.txtPoleInitCommand.Name = "txtPoleInitCommand"
        Me.txtPoleInitCommand.Size = New System.Drawing.Size(291, 23)
        Me.txtPoleInitCommand.TabIndex = 4
        Me.txtPoleInitCommand.Text = "EPOS_POLE_INIT_COMMAND"
        Me.ToolTip1.SetToolTip(Me.txtPoleInitCommand, resources.GetString("txtPoleInitCommand.ToolTip"))
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.Blue
        Me.Label7.Location = New System.Drawing.Point(35, 271)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(125, 26)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Initialisation Command"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip"))
        '
        'btnDocumentPathBrowse
        '
        Me.btnDocumentPathBrowse.Enabled = False
        Me.btnDocumentPathBrowse.Location = New System.Drawing.Point(372, 27)
        Me.btnDocumentPathBrowse.Name = "btnDocumentPathBrowse"
        Me.btnDocumentPathBrowse.Size = New System.Drawing.Size(29, 20)
        Me.btnDocumentPathBrowse.TabIndex = 47
        Me.btnDocumentPathBrowse.Text = "..."
        Me.ToolTip1.SetToolTip(Me.btnDocumentPathBrowse, "Browse for folder...")
        Me.btnDocumentPathBrowse.UseVisualStyleBackColor = True
        '
        'btnPaymentSenseRefresh
        '
        Me.btnPaymentSenseRefresh.Enabled = False
        Me.btnPaymentSenseRefresh.Location = New System.Drawing.Point(398, 92)
        Me.btnPaymentSenseRefresh.Name = "btnPaymentSenseRefresh"
        Me.btnPaymentSenseRefresh.Size = New System.Drawing.Size(54, 23)
        Me.btnPaymentSenseRefresh.TabIndex = 37
        Me.btnPaymentSenseRefresh.Text = "Refresh"
        Me.ToolTip1.SetToolTip(Me.btnPaymentSenseRefresh, "Click to refresh the list of available Terminal Ids...")
        Me.btnPaymentSenseRefresh.UseVisualStyleBackColor = True
        '
        'ddlPaymentSenseTerminalId
        '
        Me.ddlPaymentSenseTerminalId.Enabled = False
        Me.ddlPaymentSenseTerminalId.FormattingEnabled = True
        Me.ddlPaymentSenseTerminalId.Location = New System.Drawing.Point(102, 93)
        Me.ddlPaymentSenseTerminalId.Name = "ddlPaymentSenseTerminalId"
        Me.ddlPaymentSenseTerminalId.Size = New System.Drawing.Size(290, 23)
        Me.ddlPaymentSenseTerminalId.TabIndex = 36
        Me.ToolTip1.SetToolTip(Me.ddlPaymentSenseTerminalId, resources.GetString("ddlPaymentSenseTerminalId.ToolTip"))
        '
        'lblPaymentSenseTerminalId
        '
        Me.lblPaymentSenseTerminalId.AutoSize = True
        Me.lblPaymentSenseTerminalId.Enabled = False
        Me.lblPaymentSenseTerminalId.ForeColor = System.Drawing.Color.Blue
        Me.lblPaymentSenseTerminalId.Location = New System.Drawing.Point(21, 96)
        Me.lblPaymentSenseTerminalId.Name = "lblPaymentSenseTerminalId"
        Me.lblPaymentSenseTerminalId.Size = New System.Drawing.Size(66, 15)
        Me.lblPaymentSenseTerminalId.TabIndex = 35
        Me.lblPaymentSenseTerminalId.Text = "Terminal Id"
        Me.ToolTip1.SetToolTip(Me.lblPaymentSenseTerminalId, resources.GetString("lblPaymentSenseTerminalId.ToolTip"))
        '
        'txtFinancePaymentSenseAPIKey
        '
        Me.txtFinancePaymentSenseAPIKey.Enabled = False
        Me.txtFinancePaymentSenseAPIKey.Location = New System.Drawing.Point(102, 57)
        Me.txtFinancePaymentSenseAPIKey.Name = "txtFinancePaymentSenseAPIKey"
        Me.txtFinancePaymentSenseAPIKey.Size = New System.Drawing.Size(289, 23)
        Me.txtFinancePaymentSenseAPIKey.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtFinancePaymentSenseAPIKey, "The API Key provided to you by Payment Sense.")
        '
        'txtFinancePaymentSenseHostAddress
        '
        Me.txtFinancePaymentSenseHostAddress.Enabled = False
        Me.txtFinancePaymentSenseHostAddress.Location = New System.Drawing.Point(102, 22)
        Me.txtFinancePaymentSenseHostAddress.Name = "txtFinancePaymentSenseHostAddress"
        Me.txtFinancePaymentSenseHostAddress.Size = New System.Drawing.Size(289, 23)
        Me.txtFinancePaymentSenseHostAddress.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.txtFinancePaymentSenseHostAddress, "The host address provided to you by Payment Sense.")
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Enabled = False
        Me.Label77.ForeColor = System.Drawing.Color.Blue
        Me.Label77.Location = New System.Drawing.Point(21, 25)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(77, 15)
        Me.Label77.TabIndex = 34
        Me.Label77.Text = "Host Address"
        Me.ToolTip1.SetToolTip(Me.Label77, "The host address provided to you by Payment Sense.")
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Enabled = False
        Me.Label78.ForeColor = System.Drawing.Color.Blue
        Me.Label78.Location = New System.Drawing.Point(21, 60)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(47, 15)
        Me.Label78.TabIndex = 34
        Me.Label78.Text = "API Key"
        Me.ToolTip1.SetToolTip(Me.Label78, "The API Key provided to you by Payment Sense.")
        '
        'ddlFinancePaymentSenseAccount
        '
        Me.ddlFinancePaymentSenseAccount.DisplayMember = "PaymentAccounts.AccountDescription"
        Me.ddlFinancePaymentSenseAccount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlFinancePaymentSenseAccount.Enabled = False
        Me.ddlFinancePaymentSenseAccount.FormattingEnabled = True
        Me.ddlFinancePaymentSenseAccount.Location = New System.Drawing.Point(207, 167)
        Me.ddlFinancePaymentSenseAccount.Name = "ddlFinancePaymentSenseAccount"
        Me.ddlFinancePaymentSenseAccount.Size = New System.Drawing.Size(180, 23)
        Me.ddlFinancePaymentSenseAccount.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.ddlFinancePaymentSenseAccount, resources.GetString("ddlFinancePaymentSenseAccount.ToolTip"))
        Me.ddlFinancePaymentSenseAccount.ValueMember = "PaymentAccounts.PaymentAccountId"
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Enabled = False
        Me.Label81.ForeColor = System.Drawing.Color.Blue
        Me.Label81.Location = New System.Drawing.Point(392, 170)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(50, 15)
        Me.Label81.TabIndex = 34
        Me.Label81.Text = "account"
        Me.ToolTip1.SetToolTip(Me.Label81, resources.GetString("Label81.ToolTip"))
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Enabled = False
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub

End Class
