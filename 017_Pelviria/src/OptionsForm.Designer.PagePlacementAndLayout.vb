Partial Public Class OptionsForm
    Inherits Classes.DpiAwareForm

    ' InitializeComponentPart2 puts the controls in their tabs and panels and InitializeComponentPart3
    ' lays them out; this form's designer code for both is missing, so both follow the older options
    ' form (frmOptions), which holds the same controls, save where its places run into
    ' InitializeComponent's; controls it lacks keep the settings InitializeComponent gives them, or stand
    ' clear of their page's others where it gives none. Where the older form places nothing (Credit
    ' Control, the Orders Advanced page's controls, Assemblies) the pages stand where InitializeComponent
    ' makes them, and the image resize fields in the panel the code enables.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Me.tcMain.Controls.Add(Me.tpCustomers)
        Me.tcMain.Controls.Add(Me.tpFinance)
        Me.tcMain.Controls.Add(Me.tpQuotesInvoices)
        Me.tcMain.Controls.Add(Me.tpEPOS)
        Me.tcMain.Controls.Add(Me.tpProducts)
        Me.tcMain.Controls.Add(Me.tpPurchasing)
        Me.tcMain.Controls.Add(Me.tpGeneral)
        Me.tpCustomers.Controls.Add(Me.tcCustomers)
        Me.tcCustomers.Controls.Add(Me.tpCustomersPhoneDialing)
        Me.tcCustomers.Controls.Add(Me.tpCustomerTypes)
        Me.tcCustomers.Controls.Add(Me.tpCustomersPostcode)
        Me.tcCustomers.Controls.Add(Me.tpCustomersAdvanced)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.TextBox6)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.TextBox5)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.PelviriaHelpButton11)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.PictureBox15)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.Label50)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.Label55)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.Label48)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.Label49)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.txtCustomersURLSuffix)
        Me.tpCustomersPhoneDialing.Controls.Add(Me.txtCustomersURLPrefix)
        Me.tpCustomerTypes.Controls.Add(Me.TextBox11)
        Me.tpCustomerTypes.Controls.Add(Me.TextBox7)
        Me.tpCustomerTypes.Controls.Add(Me.PelviriaHelpButton12)
        Me.tpCustomerTypes.Controls.Add(Me.PictureBox20)
        Me.tpCustomerTypes.Controls.Add(Me.ddlDefaultCustomerType)
        Me.tpCustomerTypes.Controls.Add(Me.dgvCustomerTypes)
        Me.tpCustomersPostcode.Controls.Add(Me.TextBox9)
        Me.tpCustomersPostcode.Controls.Add(Me.TextBox8)
        Me.tpCustomersPostcode.Controls.Add(Me.PelviriaHelpButton13)
        Me.tpCustomersPostcode.Controls.Add(Me.hlPurchasePostcodePIN)
        Me.tpCustomersPostcode.Controls.Add(Me.txtPostcodeLookupPIN)
        Me.tpCustomersPostcode.Controls.Add(Me.lblPostcodeUsername)
        Me.tpCustomersPostcode.Controls.Add(Me.cbEnablePostcodeLookups)
        Me.tpCustomersPostcode.Controls.Add(Me.PictureBox23)
        Me.tpCustomersPostcode.Controls.Add(Me.Label70)
        Me.tpCustomersAdvanced.Controls.Add(Me.TextBox10)
        Me.tpCustomersAdvanced.Controls.Add(Me.PelviriaHelpButton14)
        Me.tpCustomersAdvanced.Controls.Add(Me.btnCustomerChangeNumber)
        Me.tpCustomersAdvanced.Controls.Add(Me.PictureBox16)
        Me.tpCustomersAdvanced.Controls.Add(Me.Label52)
        Me.tpFinance.Controls.Add(Me.tcFinance)
        Me.tcFinance.Controls.Add(Me.tpPaymentRouting)
        Me.tcFinance.Controls.Add(Me.tpPaymentTerms)
        Me.tcFinance.Controls.Add(Me.tpCreditControl)
        Me.tcFinance.Controls.Add(Me.tpFinanceRegionalSettings)
        Me.tcFinance.Controls.Add(Me.tpPaymentSense)
        Me.tpPaymentRouting.Controls.Add(Me.TextBox12)
        Me.tpPaymentRouting.Controls.Add(Me.PelviriaHelpButton7)
        Me.tpPaymentRouting.Controls.Add(Me.btnDeletePaymentRouting)
        Me.tpPaymentRouting.Controls.Add(Me.btnEditPaymentRouting)
        Me.tpPaymentRouting.Controls.Add(Me.btnAddPaymentRouting)
        Me.tpPaymentRouting.Controls.Add(Me.Label68)
        Me.tpPaymentRouting.Controls.Add(Me.PictureBox22)
        Me.tpPaymentRouting.Controls.Add(Me.lvPaymentRouting)
        Me.tpPaymentTerms.Controls.Add(Me.TextBox13)
        Me.tpPaymentTerms.Controls.Add(Me.PelviriaHelpButton8)
        Me.tpPaymentTerms.Controls.Add(Me.PictureBox9)
        Me.tpPaymentTerms.Controls.Add(Me.Label32)
        Me.tpPaymentTerms.Controls.Add(Me.dgvPaymentTerms)
        Me.tpCreditControl.Controls.Add(Me.pnCreditControl)
        Me.tpCreditControl.Controls.Add(Me.cbEnableCreditControl)
        Me.pnCreditControl.Controls.Add(Me.cbCreditControlInsufficientCreditOverride)
        Me.pnCreditControl.Controls.Add(Me.cbCreditControlNoCreditOverride)
        Me.pnCreditControl.Controls.Add(Me.ddlCreditControlInsufficientCredit)
        Me.pnCreditControl.Controls.Add(Me.cbCreditControlOverduePaymentOverride)
        Me.pnCreditControl.Controls.Add(Me.ddlCreditControlOverduePayment)
        Me.pnCreditControl.Controls.Add(Me.cbCreditControlOnStopOverride)
        Me.pnCreditControl.Controls.Add(Me.ddlCreditControlOnStop)
        Me.pnCreditControl.Controls.Add(Me.ddlCreditControlNoCredit)
        Me.pnCreditControl.Controls.Add(Me.Label14)
        Me.pnCreditControl.Controls.Add(Me.Label13)
        Me.pnCreditControl.Controls.Add(Me.Label12)
        Me.pnCreditControl.Controls.Add(Me.Label11)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.TextBox14)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.PelviriaHelpButton10)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.gbFinanceRegionReceiptCode)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.txtFinanceRegionTaxName)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.Label107)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.txtFinanceRegionCurrencySymbol)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.Label105)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.txtFinanceRegionISO4217Code)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.Label104)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.Label103)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.ddlFinanceRegionalCountries)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.Label102)
        Me.tpFinanceRegionalSettings.Controls.Add(Me.PictureBox28)
        Me.gbFinanceRegionReceiptCode.Controls.Add(Me.TextBox15)
        Me.gbFinanceRegionReceiptCode.Controls.Add(Me.Label108)
        Me.gbFinanceRegionReceiptCode.Controls.Add(Me.lblFinanceRegionReceiptSymbolPreview)
        Me.gbFinanceRegionReceiptCode.Controls.Add(Me.txtFinanceRegionReceiptPrinterCode)
        Me.tpPaymentSense.Controls.Add(Me.Label2)
        Me.tpPaymentSense.Controls.Add(Me.PelviriaHelpButton9)
        Me.tpPaymentSense.Controls.Add(Me.pnFinancePaymentSenseControls)
        Me.tpPaymentSense.Controls.Add(Me.cbFinanceEnablePaymentSense)
        Me.tpPaymentSense.Controls.Add(Me.Label75)
        Me.tpPaymentSense.Controls.Add(Me.Label76)
        Me.tpPaymentSense.Controls.Add(Me.PictureBox25)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.btnPaymentSenseRefresh)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.ddlPaymentSenseTerminalId)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.lblPaymentSenseTerminalId)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.txtFinancePaymentSenseAPIKey)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.txtFinancePaymentSenseHostAddress)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.Label77)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.Label78)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.ddlFinancePaymentSenseAccount)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.Label81)
        Me.pnFinancePaymentSenseControls.Controls.Add(Me.Label80)
        Me.tpQuotesInvoices.Controls.Add(Me.tcOrdersAndQuotes)
        Me.tcOrdersAndQuotes.Controls.Add(Me.tpOrderStatuses)
        Me.tcOrdersAndQuotes.Controls.Add(Me.tpOrderTypes)
        Me.tcOrdersAndQuotes.Controls.Add(Me.tpOrdersQuotesAdvanced)
        Me.tpOrderStatuses.Controls.Add(Me.TextBox16)
        Me.tpOrderStatuses.Controls.Add(Me.PelviriaHelpButton4)
        Me.tpOrderStatuses.Controls.Add(Me.Label95)
        Me.tpOrderStatuses.Controls.Add(Me.Label90)
        Me.tpOrderStatuses.Controls.Add(Me.PictureBox30)
        Me.tpOrderStatuses.Controls.Add(Me.ddlDefaultOrderStatus)
        Me.tpOrderStatuses.Controls.Add(Me.dgvOrderStatuses)
        Me.dgvOrderStatuses.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.StatusIdDataGridViewTextBoxColumn, Me.OrderStatusDataGridViewTextBoxColumn, Me.ddlOrderStatusTypes, Me.dgvOrderStatusSystem, Me.dgvOrderStatusDefaultType})
        Me.tpOrderTypes.Controls.Add(Me.TextBox17)
        Me.tpOrderTypes.Controls.Add(Me.PelviriaHelpButton5)
        Me.tpOrderTypes.Controls.Add(Me.PictureBox10)
        Me.tpOrderTypes.Controls.Add(Me.Label34)
        Me.tpOrderTypes.Controls.Add(Me.dgvOrderTypes)
        Me.dgvOrderTypes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.OrderTypeIdDataGridViewTextBoxColumn, Me.DescriptionDataGridViewTextBoxColumn2})
        Me.tpOrdersQuotesAdvanced.Controls.Add(Me.txtSerialNumberColumnName)
        Me.tpOrdersQuotesAdvanced.Controls.Add(Me.lblOrdersSerialNumberCol)
        Me.tpOrdersQuotesAdvanced.Controls.Add(Me.cbShowSerialNumberColumn)
        Me.tpOrdersQuotesAdvanced.Controls.Add(Me.btnOrderQuoteChangeNumber)
        Me.tpEPOS.Controls.Add(Me.tcEPOSOptions)
        Me.tcEPOSOptions.Controls.Add(Me.tpEPOSOptionsReceiptPrinter)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbEnableReceiptPrinter)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbReceiptPrinter)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.rbPOSPrintDriverTypeWindows)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.rbPOSPrintDriverTypeESCPOS)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbReceiptPrintMultipleLines)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbPOSPrintLogoOnReceipts)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbPOSPrintPaymentSummaryOnReceipts)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbPOSPrintSKUOnReceipts)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.btnReceiptText)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.Label100)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.txtPOSPostPrintCommand)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.btnPOSTestPostPrintCommand)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.btnPOSPrintTestReceipt)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.Label16)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.txtPrinterColumns)
        Me.tcEPOSOptions.Controls.Add(Me.tpEPOSOptionsPoleDisplay)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.cbEnablePoleDisplay)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.nudComPort)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.nudPoleLines)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.nudPoleCharacters)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.Label7)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtPoleInitCommand)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.btnPoleSendInitCommand)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtIdlePoleText)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.btnPoleSendWelcomeMessage)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtPoleTotalText)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtPoleAmountDueText)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtPoleChangeText)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtPoleDisplayCurrencySymbol)
        Me.tcEPOSOptions.Controls.Add(Me.tpPOSAdvanced)
        Me.tpPOSAdvanced.Controls.Add(Me.cbPOSShowClock)
        Me.tpPOSAdvanced.Controls.Add(Me.cbPOSShowStockLevels)
        Me.tpPOSAdvanced.Controls.Add(Me.Label6)
        Me.tpPOSAdvanced.Controls.Add(Me.txtTillCurrencySymbol)
        Me.tpPOSAdvanced.Controls.Add(Me.Label22)
        Me.tpPOSAdvanced.Controls.Add(Me.txtTillOpenString)
        Me.tpPOSAdvanced.Controls.Add(Me.btnPOSTestTillOpenCommand)
        Me.tpPOSAdvanced.Controls.Add(Me.cbEnableAdvancedPrintOptions)
        Me.tpPOSAdvanced.Controls.Add(Me.btnPOSAdvancedPrintOptions)
        Me.tpProducts.Controls.Add(Me.tcProducts)
        Me.tcProducts.Controls.Add(Me.tpProductInfo)
        Me.tpProductInfo.Controls.Add(Me.txtSummaryProductInfo)
        Me.tpProductInfo.Controls.Add(Me.cbProductInfoUseInlineHtmlStyles)
        Me.tpProductInfo.Controls.Add(Me.btnProductInfoEditCss)
        Me.tpProductInfo.Controls.Add(Me.cbProductInfoResizeImages)
        Me.tpProductInfo.Controls.Add(Me.pnProductsInfoResizeControls)
        Me.pnProductsInfoResizeControls.Controls.Add(Me.rbResizeHeight)
        Me.pnProductsInfoResizeControls.Controls.Add(Me.txtProductInfoHeight)
        Me.pnProductsInfoResizeControls.Controls.Add(Me.txtProductInfoResizeHigh)
        Me.pnProductsInfoResizeControls.Controls.Add(Me.rbResizeWidth)
        Me.pnProductsInfoResizeControls.Controls.Add(Me.txtProductInfoWidth)
        Me.pnProductsInfoResizeControls.Controls.Add(Me.txtProductInfoResizeWide)
        Me.pnProductsInfoResizeControls.Controls.Add(Me.rbProductInfoResizeSquare)
        Me.pnProductsInfoResizeControls.Controls.Add(Me.txtProductInfoSquareSize)
        Me.pnProductsInfoResizeControls.Controls.Add(Me.txtProductInfoResizePad)
        Me.pnProductsInfoResizeControls.Controls.Add(Me.txtProductInfoResizeBackground)
        Me.pnProductsInfoResizeControls.Controls.Add(Me.pnProductInfoBGColour)
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoJPGQuality)
        Me.tcProducts.Controls.Add(Me.tpAssemblies)
        Me.tcProducts.Controls.Add(Me.tpLoyaltyPoints)
        Me.tcProducts.Controls.Add(Me.tpDefaultMargins)
        Me.tpDefaultMargins.Controls.Add(Me.txtSummaryDefaultMargins)
        Me.tpDefaultMargins.Controls.Add(Me.cbUpdateSubcategoryMargins)
        Me.tpDefaultMargins.Controls.Add(Me.dgvDefaultMargins)
        Me.dgvDefaultMargins.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Description, Me.TradeMargin, Me.RetailMargin, Me.TradeMarkup, Me.RetailMarkup, Me.CategoryOptionsId, Me.IsSubCategory, Me.OriginalCategoryId, Me.ParentCategoryId})
        Me.tcProducts.Controls.Add(Me.tpProductsAdvanced)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Me.tcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcMain.HotTrack = True
        Me.tcMain.HotTrackColor = System.Drawing.Color.Blue
        Me.tcMain.Location = New System.Drawing.Point(0, 96)
        Me.tcMain.Name = "tcMain"
        Me.tcMain.SelectedIndex = 0
        Me.tcMain.Size = New System.Drawing.Size(615, 473)
        Me.tcMain.TabIndex = 1
        Me.tcMain.TabSize = New System.Drawing.Size(120, 30)
        Me.tcMain.TabTextAlignment = System.Drawing.StringAlignment.[Near]
        Me.tpCustomers.BackColor = System.Drawing.SystemColors.Control
        Me.tpCustomers.Location = New System.Drawing.Point(124, 4)
        Me.tpCustomers.Name = "tpCustomers"
        Me.tpCustomers.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustomers.Size = New System.Drawing.Size(487, 465)
        Me.tpCustomers.TabIndex = 6
        Me.tpCustomers.Text = "Customers"
        Me.tcCustomers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcCustomers.Location = New System.Drawing.Point(3, 3)
        Me.tcCustomers.Name = "tcCustomers"
        Me.tcCustomers.SelectedIndex = 0
        Me.tcCustomers.Size = New System.Drawing.Size(481, 459)
        Me.tcCustomers.TabIndex = 45
        Me.tpCustomersPhoneDialing.BackColor = System.Drawing.SystemColors.Control
        Me.tpCustomersPhoneDialing.Location = New System.Drawing.Point(4, 22)
        Me.tpCustomersPhoneDialing.Name = "tpCustomersPhoneDialing"
        Me.tpCustomersPhoneDialing.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustomersPhoneDialing.Size = New System.Drawing.Size(473, 433)
        Me.tpCustomersPhoneDialing.TabIndex = 0
        Me.tpCustomersPhoneDialing.Text = "Phone Dialing"
        Me.TextBox6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox6.Location = New System.Drawing.Point(94, 27)
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ReadOnly = True
        Me.TextBox6.Size = New System.Drawing.Size(361, 111)
        Me.TextBox6.TabIndex = 47
        Me.TextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox5.Location = New System.Drawing.Point(28, 263)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.Size = New System.Drawing.Size(427, 148)
        Me.TextBox5.TabIndex = 46
        Me.PelviriaHelpButton11.HelpTopicUrl = "http://www.pelviria.example/Help/options_customers_phone_dialling"
        Me.PelviriaHelpButton11.Location = New System.Drawing.Point(454, 4)
        Me.PelviriaHelpButton11.Name = "PelviriaHelpButton11"
        Me.PelviriaHelpButton11.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton11.TabIndex = 45
        Me.PelviriaHelpButton11.TabStop = False
        Me.PictureBox15.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox15.TabIndex = 41
        Me.PictureBox15.TabStop = False
        Me.Label50.ForeColor = System.Drawing.Color.Blue
        Me.Label50.Location = New System.Drawing.Point(11, 178)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(73, 32)
        Me.Label50.TabIndex = 44
        Me.Label50.Text = "URL Suffix"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(25, 228)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(97, 32)
        Me.Label55.TabIndex = 39
        Me.Label55.Text = "Example: "
        Me.Label55.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label48.AutoSize = True
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(91, 11)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(133, 13)
        Me.Label48.TabIndex = 39
        Me.Label48.Text = "Phone Dialing Options"
        Me.Label49.ForeColor = System.Drawing.Color.Blue
        Me.Label49.Location = New System.Drawing.Point(11, 137)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(73, 32)
        Me.Label49.TabIndex = 44
        Me.Label49.Text = "URL Prefix"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txtCustomersURLSuffix.ForeColor = System.Drawing.Color.Blue
        Me.txtCustomersURLSuffix.Location = New System.Drawing.Point(90, 185)
        Me.txtCustomersURLSuffix.Name = "txtCustomersURLSuffix"
        Me.txtCustomersURLSuffix.Size = New System.Drawing.Size(365, 20)
        Me.txtCustomersURLSuffix.TabIndex = 43
        Me.txtCustomersURLPrefix.ForeColor = System.Drawing.Color.Blue
        Me.txtCustomersURLPrefix.Location = New System.Drawing.Point(90, 144)
        Me.txtCustomersURLPrefix.Name = "txtCustomersURLPrefix"
        Me.txtCustomersURLPrefix.Size = New System.Drawing.Size(365, 20)
        Me.txtCustomersURLPrefix.TabIndex = 42
        Me.tpCustomerTypes.BackColor = System.Drawing.SystemColors.Control
        Me.tpCustomerTypes.Location = New System.Drawing.Point(4, 22)
        Me.tpCustomerTypes.Name = "tpCustomerTypes"
        Me.tpCustomerTypes.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustomerTypes.Size = New System.Drawing.Size(473, 433)
        Me.tpCustomerTypes.TabIndex = 2
        Me.tpCustomerTypes.Text = "Customer Types"
        Me.TextBox11.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox11.Location = New System.Drawing.Point(12, 409)
        Me.TextBox11.Multiline = True
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.ReadOnly = True
        Me.TextBox11.Size = New System.Drawing.Size(228, 24)
        Me.TextBox11.TabIndex = 49
        Me.TextBox11.Text = "Default Customer Type for new customers"
        Me.TextBox11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox7.Location = New System.Drawing.Point(95, 26)
        Me.TextBox7.Multiline = True
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.ReadOnly = True
        Me.TextBox7.Size = New System.Drawing.Size(371, 71)
        Me.TextBox7.TabIndex = 48
        Me.PelviriaHelpButton12.HelpTopicUrl = "http://www.pelviria.example/Help/options_customers_customer_types"
        Me.PelviriaHelpButton12.Location = New System.Drawing.Point(454, 4)
        Me.PelviriaHelpButton12.Name = "PelviriaHelpButton12"
        Me.PelviriaHelpButton12.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton12.TabIndex = 18
        Me.PelviriaHelpButton12.TabStop = False
        Me.PictureBox20.Location = New System.Drawing.Point(12, 9)
        Me.PictureBox20.Name = "PictureBox20"
        Me.PictureBox20.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox20.TabIndex = 15
        Me.PictureBox20.TabStop = False
        Me.ddlDefaultCustomerType.DisplayMember = "CustomerTypes.Description"
        Me.ddlDefaultCustomerType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlDefaultCustomerType.FormattingEnabled = True
        Me.ddlDefaultCustomerType.Location = New System.Drawing.Point(247, 406)
        Me.ddlDefaultCustomerType.Name = "ddlDefaultCustomerType"
        Me.ddlDefaultCustomerType.Size = New System.Drawing.Size(220, 21)
        Me.ddlDefaultCustomerType.TabIndex = 16
        Me.dgvCustomerTypes.AllowUserToResizeRows = False
        Me.dgvCustomerTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvCustomerTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCustomerTypes.Location = New System.Drawing.Point(4, 119)
        Me.dgvCustomerTypes.Name = "dgvCustomerTypes"
        Me.dgvCustomerTypes.Size = New System.Drawing.Size(464, 281)
        Me.dgvCustomerTypes.TabIndex = 12
        Me.tpCustomersPostcode.BackColor = System.Drawing.SystemColors.Control
        Me.tpCustomersPostcode.Location = New System.Drawing.Point(4, 22)
        Me.tpCustomersPostcode.Name = "tpCustomersPostcode"
        Me.tpCustomersPostcode.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustomersPostcode.Size = New System.Drawing.Size(473, 433)
        Me.tpCustomersPostcode.TabIndex = 3
        Me.tpCustomersPostcode.Text = "Postcode Lookup"
        Me.TextBox9.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox9.Location = New System.Drawing.Point(95, 262)
        Me.TextBox9.Multiline = True
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.ReadOnly = True
        Me.TextBox9.Size = New System.Drawing.Size(303, 53)
        Me.TextBox9.TabIndex = 50
        Me.TextBox9.Text = "To use this service you will require an active internet connection and a valid Pos" &
    "tcode Lookup PIN."
        Me.TextBox8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox8.Location = New System.Drawing.Point(95, 26)
        Me.TextBox8.Multiline = True
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.ReadOnly = True
        Me.TextBox8.Size = New System.Drawing.Size(371, 99)
        Me.TextBox8.TabIndex = 49
        Me.PelviriaHelpButton13.HelpTopicUrl = "http://www.pelviria.example/Help/options_customers_postcode_lookups"
        Me.PelviriaHelpButton13.Location = New System.Drawing.Point(454, 4)
        Me.PelviriaHelpButton13.Name = "PelviriaHelpButton13"
        Me.PelviriaHelpButton13.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton13.TabIndex = 23
        Me.PelviriaHelpButton13.TabStop = False
        Me.hlPurchasePostcodePIN.Location = New System.Drawing.Point(92, 318)
        Me.hlPurchasePostcodePIN.Name = "hlPurchasePostcodePIN"
        Me.hlPurchasePostcodePIN.Size = New System.Drawing.Size(306, 101)
        Me.hlPurchasePostcodePIN.TabIndex = 22
        Me.hlPurchasePostcodePIN.TabStop = True
        Me.hlPurchasePostcodePIN.Text = "Click here to learn more or to purchase a Postcode Lookup PIN"
        Me.txtPostcodeLookupPIN.Enabled = False
        Me.txtPostcodeLookupPIN.Location = New System.Drawing.Point(117, 199)
        Me.txtPostcodeLookupPIN.Name = "txtPostcodeLookupPIN"
        Me.txtPostcodeLookupPIN.Size = New System.Drawing.Size(270, 20)
        Me.txtPostcodeLookupPIN.TabIndex = 21
        Me.lblPostcodeUsername.AutoSize = True
        Me.lblPostcodeUsername.Enabled = False
        Me.lblPostcodeUsername.Location = New System.Drawing.Point(114, 183)
        Me.lblPostcodeUsername.Name = "lblPostcodeUsername"
        Me.lblPostcodeUsername.Size = New System.Drawing.Size(112, 13)
        Me.lblPostcodeUsername.TabIndex = 20
        Me.lblPostcodeUsername.Text = "Postcode Lookup PIN"
        Me.cbEnablePostcodeLookups.AutoSize = True
        Me.cbEnablePostcodeLookups.Location = New System.Drawing.Point(95, 153)
        Me.cbEnablePostcodeLookups.Name = "cbEnablePostcodeLookups"
        Me.cbEnablePostcodeLookups.Size = New System.Drawing.Size(146, 17)
        Me.cbEnablePostcodeLookups.TabIndex = 19
        Me.cbEnablePostcodeLookups.Text = "Enable postcode lookups"
        Me.cbEnablePostcodeLookups.UseVisualStyleBackColor = True
        Me.PictureBox23.Location = New System.Drawing.Point(12, 9)
        Me.PictureBox23.Name = "PictureBox23"
        Me.PictureBox23.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox23.TabIndex = 18
        Me.PictureBox23.TabStop = False
        Me.Label70.AutoSize = True
        Me.Label70.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.Location = New System.Drawing.Point(92, 9)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(106, 13)
        Me.Label70.TabIndex = 16
        Me.Label70.Text = "Postcode Lookup"
        Me.tpCustomersAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.tpCustomersAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tpCustomersAdvanced.Name = "tpCustomersAdvanced"
        Me.tpCustomersAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCustomersAdvanced.Size = New System.Drawing.Size(473, 433)
        Me.tpCustomersAdvanced.TabIndex = 1
        Me.tpCustomersAdvanced.Text = "Advanced"
        Me.TextBox10.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox10.Location = New System.Drawing.Point(94, 27)
        Me.TextBox10.Multiline = True
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.ReadOnly = True
        Me.TextBox10.Size = New System.Drawing.Size(373, 94)
        Me.TextBox10.TabIndex = 50
        Me.PelviriaHelpButton14.HelpTopicUrl = "http://www.pelviria.example/Help/options_customers_advanced"
        Me.PelviriaHelpButton14.Location = New System.Drawing.Point(454, 4)
        Me.PelviriaHelpButton14.Name = "PelviriaHelpButton14"
        Me.PelviriaHelpButton14.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton14.TabIndex = 49
        Me.PelviriaHelpButton14.TabStop = False
        Me.btnCustomerChangeNumber.Location = New System.Drawing.Point(94, 127)
        Me.btnCustomerChangeNumber.Name = "btnCustomerChangeNumber"
        Me.btnCustomerChangeNumber.Size = New System.Drawing.Size(250, 23)
        Me.btnCustomerChangeNumber.TabIndex = 48
        Me.btnCustomerChangeNumber.Text = "Change Customer Auto-numbering"
        Me.btnCustomerChangeNumber.UseVisualStyleBackColor = True
        Me.PictureBox16.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox16.TabIndex = 47
        Me.PictureBox16.TabStop = False
        Me.Label52.AutoSize = True
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(91, 11)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(198, 13)
        Me.Label52.TabIndex = 45
        Me.Label52.Text = "Change Customer Auto-numbering"
        Me.tpFinance.BackColor = System.Drawing.SystemColors.Control
        Me.tpFinance.ImageIndex = 1
        Me.tpFinance.Location = New System.Drawing.Point(124, 4)
        Me.tpFinance.Name = "tpFinance"
        Me.tpFinance.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFinance.Size = New System.Drawing.Size(487, 465)
        Me.tpFinance.TabIndex = 7
        Me.tpFinance.Text = "Finance"
        Me.tcFinance.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcFinance.Location = New System.Drawing.Point(3, 3)
        Me.tcFinance.Name = "tcFinance"
        Me.tcFinance.SelectedIndex = 0
        Me.tcFinance.Size = New System.Drawing.Size(481, 459)
        Me.tcFinance.TabIndex = 0
        Me.tpPaymentRouting.BackColor = System.Drawing.SystemColors.Control
        Me.tpPaymentRouting.Location = New System.Drawing.Point(4, 22)
        Me.tpPaymentRouting.Name = "tpPaymentRouting"
        Me.tpPaymentRouting.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPaymentRouting.Size = New System.Drawing.Size(473, 433)
        Me.tpPaymentRouting.TabIndex = 1
        Me.tpPaymentRouting.Text = "Payment Routing"
        Me.TextBox12.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox12.Location = New System.Drawing.Point(94, 27)
        Me.TextBox12.Multiline = True
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.ReadOnly = True
        Me.TextBox12.Size = New System.Drawing.Size(372, 120)
        Me.TextBox12.TabIndex = 51
        Me.PelviriaHelpButton7.HelpTopicUrl = "http://www.pelviria.example/Help/options_finance_payment_routing"
        Me.PelviriaHelpButton7.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton7.Name = "PelviriaHelpButton7"
        Me.PelviriaHelpButton7.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton7.TabIndex = 31
        Me.PelviriaHelpButton7.TabStop = False
        Me.Label68.AutoSize = True
        Me.Label68.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.Location = New System.Drawing.Point(91, 11)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(103, 13)
        Me.Label68.TabIndex = 28
        Me.Label68.Text = "Payment Routing"
        Me.PictureBox22.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox22.Name = "PictureBox22"
        Me.PictureBox22.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox22.TabIndex = 1
        Me.PictureBox22.TabStop = False
        Me.lvPaymentRouting.BackColor = System.Drawing.SystemColors.Window
        Me.lvPaymentRouting.FullRowSelect = True
        Me.lvPaymentRouting.GridLines = True
        Me.lvPaymentRouting.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPaymentRouting.HideSelection = False
        Me.lvPaymentRouting.Location = New System.Drawing.Point(11, 153)
        Me.lvPaymentRouting.Name = "lvPaymentRouting"
        Me.lvPaymentRouting.Size = New System.Drawing.Size(367, 266)
        Me.lvPaymentRouting.SmallImageList = Me.ImageList1
        Me.lvPaymentRouting.TabIndex = 0
        Me.lvPaymentRouting.UseCompatibleStateImageBehavior = False
        Me.lvPaymentRouting.View = System.Windows.Forms.View.Details
        Me.tpPaymentTerms.BackColor = System.Drawing.SystemColors.Control
        Me.tpPaymentTerms.Location = New System.Drawing.Point(4, 22)
        Me.tpPaymentTerms.Name = "tpPaymentTerms"
        Me.tpPaymentTerms.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPaymentTerms.Size = New System.Drawing.Size(473, 433)
        Me.tpPaymentTerms.TabIndex = 3
        Me.tpPaymentTerms.Text = "Payment Terms"
        Me.TextBox13.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox13.Location = New System.Drawing.Point(99, 26)
        Me.TextBox13.Multiline = True
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.ReadOnly = True
        Me.TextBox13.Size = New System.Drawing.Size(368, 68)
        Me.TextBox13.TabIndex = 52
        Me.TextBox13.Text = "In Pelviria you can create payment terms for customers and suppliers that exactly s" &
    "uit your needs." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use " &
    "the table below to create and edit payment terms. "
        Me.PelviriaHelpButton8.HelpTopicUrl = "http://www.pelviria.example/Help/options_finance_payment_terms"
        Me.PelviriaHelpButton8.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton8.Name = "PelviriaHelpButton8"
        Me.PelviriaHelpButton8.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton8.TabIndex = 11
        Me.PelviriaHelpButton8.TabStop = False
        Me.PictureBox9.Location = New System.Drawing.Point(11, 9)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox9.TabIndex = 10
        Me.PictureBox9.TabStop = False
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(96, 9)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(93, 13)
        Me.Label32.TabIndex = 8
        Me.Label32.Text = "Payment Terms"
        Me.dgvPaymentTerms.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPaymentTerms.Location = New System.Drawing.Point(11, 100)
        Me.dgvPaymentTerms.MultiSelect = False
        Me.dgvPaymentTerms.Name = "dgvPaymentTerms"
        Me.dgvPaymentTerms.Size = New System.Drawing.Size(451, 322)
        Me.dgvPaymentTerms.TabIndex = 7
        Me.tpFinanceRegionalSettings.BackColor = System.Drawing.SystemColors.Control
        Me.tpFinanceRegionalSettings.Location = New System.Drawing.Point(4, 22)
        Me.tpFinanceRegionalSettings.Name = "tpFinanceRegionalSettings"
        Me.tpFinanceRegionalSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFinanceRegionalSettings.Size = New System.Drawing.Size(473, 433)
        Me.tpFinanceRegionalSettings.TabIndex = 4
        Me.tpFinanceRegionalSettings.Text = "Regional Settings"
        Me.TextBox14.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox14.Location = New System.Drawing.Point(94, 27)
        Me.TextBox14.Multiline = True
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.ReadOnly = True
        Me.TextBox14.Size = New System.Drawing.Size(373, 116)
        Me.TextBox14.TabIndex = 53
        Me.PelviriaHelpButton10.HelpTopicUrl = "https://www.pelviria.example/Help/options_finance_regional_settings"
        Me.PelviriaHelpButton10.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton10.Name = "PelviriaHelpButton10"
        Me.PelviriaHelpButton10.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton10.TabIndex = 38
        Me.PelviriaHelpButton10.TabStop = False
        Me.gbFinanceRegionReceiptCode.Enabled = False
        Me.gbFinanceRegionReceiptCode.Location = New System.Drawing.Point(78, 293)
        Me.gbFinanceRegionReceiptCode.Name = "gbFinanceRegionReceiptCode"
        Me.gbFinanceRegionReceiptCode.Size = New System.Drawing.Size(377, 146)
        Me.gbFinanceRegionReceiptCode.TabIndex = 4
        Me.gbFinanceRegionReceiptCode.TabStop = False
        Me.TextBox15.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox15.Location = New System.Drawing.Point(6, 43)
        Me.TextBox15.Multiline = True
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.ReadOnly = True
        Me.TextBox15.Size = New System.Drawing.Size(365, 97)
        Me.TextBox15.TabIndex = 54
        Me.lblFinanceRegionReceiptSymbolPreview.AutoSize = True
        Me.lblFinanceRegionReceiptSymbolPreview.Location = New System.Drawing.Point(318, 20)
        Me.lblFinanceRegionReceiptSymbolPreview.Name = "lblFinanceRegionReceiptSymbolPreview"
        Me.lblFinanceRegionReceiptSymbolPreview.Size = New System.Drawing.Size(16, 13)
        Me.lblFinanceRegionReceiptSymbolPreview.TabIndex = 41
        Me.lblFinanceRegionReceiptSymbolPreview.Text = "..."
        Me.Label103.Location = New System.Drawing.Point(11, 142)
        Me.Label103.Name = "Label103"
        Me.Label103.Size = New System.Drawing.Size(77, 32)
        Me.Label103.TabIndex = 37
        Me.Label103.Text = "Country"
        Me.Label103.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ddlFinanceRegionalCountries.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlFinanceRegionalCountries.FormattingEnabled = True
        Me.ddlFinanceRegionalCountries.Location = New System.Drawing.Point(94, 149)
        Me.ddlFinanceRegionalCountries.Name = "ddlFinanceRegionalCountries"
        Me.ddlFinanceRegionalCountries.Size = New System.Drawing.Size(296, 21)
        Me.ddlFinanceRegionalCountries.TabIndex = 0
        Me.Label102.AutoSize = True
        Me.Label102.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label102.Location = New System.Drawing.Point(91, 11)
        Me.Label102.Name = "Label102"
        Me.Label102.Size = New System.Drawing.Size(107, 13)
        Me.Label102.TabIndex = 34
        Me.Label102.Text = "Regional Settings"
        Me.PictureBox28.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox28.Name = "PictureBox28"
        Me.PictureBox28.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox28.TabIndex = 33
        Me.PictureBox28.TabStop = False
        Me.tpPaymentSense.BackColor = System.Drawing.SystemColors.Control
        Me.tpPaymentSense.Location = New System.Drawing.Point(4, 22)
        Me.tpPaymentSense.Name = "tpPaymentSense"
        Me.tpPaymentSense.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPaymentSense.Size = New System.Drawing.Size(473, 433)
        Me.tpPaymentSense.TabIndex = 5
        Me.tpPaymentSense.Text = "Payment Sense"
        Me.Label2.Location = New System.Drawing.Point(153, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(303, 45)
        Me.Label2.TabIndex = 40
        Me.PelviriaHelpButton9.HelpTopicUrl = "https://www.pelviria.example/Help/paymentsense_getting_started#configuring-pelviria"
        Me.PelviriaHelpButton9.Location = New System.Drawing.Point(451, 3)
        Me.PelviriaHelpButton9.Name = "PelviriaHelpButton9"
        Me.PelviriaHelpButton9.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton9.TabIndex = 39
        Me.PelviriaHelpButton9.TabStop = False
        Me.pnFinancePaymentSenseControls.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnFinancePaymentSenseControls.Location = New System.Drawing.Point(3, 216)
        Me.pnFinancePaymentSenseControls.Name = "pnFinancePaymentSenseControls"
        Me.pnFinancePaymentSenseControls.Size = New System.Drawing.Size(467, 214)
        Me.pnFinancePaymentSenseControls.TabIndex = 35
        Me.cbFinanceEnablePaymentSense.AutoSize = True
        Me.cbFinanceEnablePaymentSense.ForeColor = System.Drawing.Color.Blue
        Me.cbFinanceEnablePaymentSense.Location = New System.Drawing.Point(11, 193)
        Me.cbFinanceEnablePaymentSense.Name = "cbFinanceEnablePaymentSense"
        Me.cbFinanceEnablePaymentSense.Size = New System.Drawing.Size(217, 17)
        Me.cbFinanceEnablePaymentSense.TabIndex = 34
        Me.cbFinanceEnablePaymentSense.Text = "Enable Payment Sense on this computer"
        Me.cbFinanceEnablePaymentSense.UseVisualStyleBackColor = True
        Me.Label75.Location = New System.Drawing.Point(11, 88)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(448, 80)
        Me.Label75.TabIndex = 38
        Me.Label76.AutoSize = True
        Me.Label76.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label76.Location = New System.Drawing.Point(153, 10)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(94, 13)
        Me.Label76.TabIndex = 37
        Me.Label76.Text = "Payment Sense"
        Me.PictureBox25.Location = New System.Drawing.Point(11, 10)
        Me.PictureBox25.Name = "PictureBox25"
        Me.PictureBox25.Size = New System.Drawing.Size(136, 64)
        Me.PictureBox25.TabIndex = 36
        Me.PictureBox25.TabStop = False
        Me.tpQuotesInvoices.BackColor = System.Drawing.SystemColors.Control
        Me.tpQuotesInvoices.Location = New System.Drawing.Point(124, 4)
        Me.tpQuotesInvoices.Name = "tpQuotesInvoices"
        Me.tpQuotesInvoices.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQuotesInvoices.Size = New System.Drawing.Size(487, 465)
        Me.tpQuotesInvoices.TabIndex = 2
        Me.tpQuotesInvoices.Text = "Orders & Quotes"
        Me.tcOrdersAndQuotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcOrdersAndQuotes.Location = New System.Drawing.Point(3, 3)
        Me.tcOrdersAndQuotes.Name = "tcOrdersAndQuotes"
        Me.tcOrdersAndQuotes.SelectedIndex = 0
        Me.tcOrdersAndQuotes.Size = New System.Drawing.Size(481, 459)
        Me.tcOrdersAndQuotes.TabIndex = 26
        Me.tpOrderStatuses.BackColor = System.Drawing.SystemColors.Control
        Me.tpOrderStatuses.Location = New System.Drawing.Point(4, 22)
        Me.tpOrderStatuses.Name = "tpOrderStatuses"
        Me.tpOrderStatuses.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOrderStatuses.Size = New System.Drawing.Size(473, 433)
        Me.tpOrderStatuses.TabIndex = 3
        Me.tpOrderStatuses.Text = "Order Statuses"
        Me.TextBox16.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox16.Location = New System.Drawing.Point(94, 27)
        Me.TextBox16.Multiline = True
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.ReadOnly = True
        Me.TextBox16.Size = New System.Drawing.Size(373, 100)
        Me.TextBox16.TabIndex = 54
        Me.PelviriaHelpButton4.HelpTopicUrl = "http://www.pelviria.example/Help/options_orders_and_quotes_order_statuses"
        Me.PelviriaHelpButton4.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton4.Name = "PelviriaHelpButton4"
        Me.PelviriaHelpButton4.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton4.TabIndex = 6
        Me.PelviriaHelpButton4.TabStop = False
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(138, 409)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(103, 13)
        Me.Label95.TabIndex = 5
        Me.Label95.Text = "Default Order Status"
        Me.Label90.AutoSize = True
        Me.Label90.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label90.Location = New System.Drawing.Point(91, 11)
        Me.Label90.Name = "Label90"
        Me.Label90.Size = New System.Drawing.Size(91, 13)
        Me.Label90.TabIndex = 1
        Me.Label90.Text = "Order Statuses"
        Me.PictureBox30.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox30.Name = "PictureBox30"
        Me.PictureBox30.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox30.TabIndex = 0
        Me.PictureBox30.TabStop = False
        Me.ddlDefaultOrderStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlDefaultOrderStatus.FormattingEnabled = True
        Me.ddlDefaultOrderStatus.Location = New System.Drawing.Point(247, 406)
        Me.ddlDefaultOrderStatus.Name = "ddlDefaultOrderStatus"
        Me.ddlDefaultOrderStatus.Size = New System.Drawing.Size(220, 21)
        Me.ddlDefaultOrderStatus.TabIndex = 4
        Me.ddlDefaultOrderStatus.Tag = "SelectCustomOrderStatus.OrderStatusTypeId"
        Me.dgvOrderStatuses.AllowUserToResizeRows = False
        Me.dgvOrderStatuses.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvOrderStatuses.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOrderStatuses.Location = New System.Drawing.Point(4, 133)
        Me.dgvOrderStatuses.MultiSelect = False
        Me.dgvOrderStatuses.Name = "dgvOrderStatuses"
        Me.dgvOrderStatuses.Size = New System.Drawing.Size(464, 267)
        Me.dgvOrderStatuses.TabIndex = 3
        Me.StatusIdDataGridViewTextBoxColumn.HeaderText = "StatusId"
        Me.StatusIdDataGridViewTextBoxColumn.Name = "StatusIdDataGridViewTextBoxColumn"
        Me.StatusIdDataGridViewTextBoxColumn.ReadOnly = True
        Me.StatusIdDataGridViewTextBoxColumn.Visible = False
        Me.OrderStatusDataGridViewTextBoxColumn.HeaderText = "Status"
        Me.OrderStatusDataGridViewTextBoxColumn.Name = "OrderStatusDataGridViewTextBoxColumn"
        Me.OrderStatusDataGridViewTextBoxColumn.Width = 300
        Me.ddlOrderStatusTypes.HeaderText = "Status Type"
        Me.ddlOrderStatusTypes.Name = "ddlOrderStatusTypes"
        Me.ddlOrderStatusTypes.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.dgvOrderStatusSystem.HeaderText = "System"
        Me.dgvOrderStatusSystem.Name = "dgvOrderStatusSystem"
        Me.dgvOrderStatusSystem.ReadOnly = True
        Me.dgvOrderStatusSystem.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOrderStatusSystem.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.dgvOrderStatusSystem.Visible = False
        Me.dgvOrderStatusDefaultType.HeaderText = "DefaultType"
        Me.dgvOrderStatusDefaultType.Name = "dgvOrderStatusDefaultType"
        Me.dgvOrderStatusDefaultType.ReadOnly = True
        Me.dgvOrderStatusDefaultType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOrderStatusDefaultType.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.dgvOrderStatusDefaultType.Visible = False
        Me.tpOrderTypes.BackColor = System.Drawing.SystemColors.Control
        Me.tpOrderTypes.Location = New System.Drawing.Point(4, 22)
        Me.tpOrderTypes.Name = "tpOrderTypes"
        Me.tpOrderTypes.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOrderTypes.Size = New System.Drawing.Size(473, 433)
        Me.tpOrderTypes.TabIndex = 1
        Me.tpOrderTypes.Text = "Order Types"
        Me.TextBox17.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox17.Location = New System.Drawing.Point(94, 27)
        Me.TextBox17.Multiline = True
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.ReadOnly = True
        Me.TextBox17.Size = New System.Drawing.Size(373, 56)
        Me.TextBox17.TabIndex = 55
        Me.TextBox17.Text = "You can assign a type to each order that you raise in Pelviria. Order types are use" &
    "ful to help you track what type of things you are selling." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use the table below" &
    " to create and edit order types. "
        Me.PelviriaHelpButton5.HelpTopicUrl = "http://www.pelviria.example/Help/options_orders_and_quotes_order_types_options"
        Me.PelviriaHelpButton5.Location = New System.Drawing.Point(451, 4)
        Me.PelviriaHelpButton5.Name = "PelviriaHelpButton5"
        Me.PelviriaHelpButton5.Size = New System.Drawing.Size(16, 16)
        Me.PelviriaHelpButton5.TabIndex = 12
        Me.PelviriaHelpButton5.TabStop = False
        Me.PictureBox10.Location = New System.Drawing.Point(11, 11)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(64, 64)
        Me.PictureBox10.TabIndex = 11
        Me.PictureBox10.TabStop = False
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(91, 11)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(76, 13)
        Me.Label34.TabIndex = 9
        Me.Label34.Text = "Order Types"
        Me.dgvOrderTypes.AllowUserToResizeRows = False
        Me.dgvOrderTypes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvOrderTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOrderTypes.Location = New System.Drawing.Point(3, 89)
        Me.dgvOrderTypes.Name = "dgvOrderTypes"
        Me.dgvOrderTypes.Size = New System.Drawing.Size(464, 337)
        Me.dgvOrderTypes.TabIndex = 8
        Me.OrderTypeIdDataGridViewTextBoxColumn.HeaderText = "OrderTypeId"
        Me.OrderTypeIdDataGridViewTextBoxColumn.Name = "OrderTypeIdDataGridViewTextBoxColumn"
        Me.DescriptionDataGridViewTextBoxColumn2.HeaderText = "Description"
        Me.DescriptionDataGridViewTextBoxColumn2.Name = "DescriptionDataGridViewTextBoxColumn2"
        Me.DescriptionDataGridViewTextBoxColumn2.Width = 300
        Me.tpCreditControl.BackColor = System.Drawing.SystemColors.Control
        Me.tpCreditControl.Location = New System.Drawing.Point(4, 22)
        Me.tpCreditControl.Name = "tpCreditControl"
        Me.tpCreditControl.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCreditControl.Size = New System.Drawing.Size(473, 433)
        Me.tpCreditControl.TabIndex = 6
        Me.tpCreditControl.Text = "Credit Control"
        Me.cbEnableCreditControl.Location = New System.Drawing.Point(6, 6)
        Me.cbEnableCreditControl.Name = "cbEnableCreditControl"
        Me.cbEnableCreditControl.Size = New System.Drawing.Size(300, 23)
        Me.cbEnableCreditControl.Text = "Enable Credit Control"
        Me.pnCreditControl.Location = New System.Drawing.Point(6, 34)
        Me.pnCreditControl.Name = "pnCreditControl"
        Me.pnCreditControl.Size = New System.Drawing.Size(460, 112)
        Me.Label11.Location = New System.Drawing.Point(0, 3)
        Me.Label11.Size = New System.Drawing.Size(130, 21)
        Me.Label11.Text = "No Credit"
        Me.ddlCreditControlNoCredit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCreditControlNoCredit.Location = New System.Drawing.Point(136, 0)
        Me.ddlCreditControlNoCredit.Size = New System.Drawing.Size(200, 21)
        Me.cbCreditControlNoCreditOverride.Location = New System.Drawing.Point(346, 0)
        Me.cbCreditControlNoCreditOverride.Size = New System.Drawing.Size(110, 23)
        Me.cbCreditControlNoCreditOverride.Text = "Override"
        Me.Label12.Location = New System.Drawing.Point(0, 31)
        Me.Label12.Size = New System.Drawing.Size(130, 21)
        Me.Label12.Text = "Insufficient Credit"
        Me.ddlCreditControlInsufficientCredit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCreditControlInsufficientCredit.Location = New System.Drawing.Point(136, 28)
        Me.ddlCreditControlInsufficientCredit.Size = New System.Drawing.Size(200, 21)
        Me.cbCreditControlInsufficientCreditOverride.Location = New System.Drawing.Point(346, 28)
        Me.cbCreditControlInsufficientCreditOverride.Size = New System.Drawing.Size(110, 23)
        Me.cbCreditControlInsufficientCreditOverride.Text = "Override"
        Me.Label13.Location = New System.Drawing.Point(0, 59)
        Me.Label13.Size = New System.Drawing.Size(130, 21)
        Me.Label13.Text = "Overdue Payment"
        Me.ddlCreditControlOverduePayment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCreditControlOverduePayment.Location = New System.Drawing.Point(136, 56)
        Me.ddlCreditControlOverduePayment.Size = New System.Drawing.Size(200, 21)
        Me.cbCreditControlOverduePaymentOverride.Location = New System.Drawing.Point(346, 56)
        Me.cbCreditControlOverduePaymentOverride.Size = New System.Drawing.Size(110, 23)
        Me.cbCreditControlOverduePaymentOverride.Text = "Override"
        Me.Label14.Location = New System.Drawing.Point(0, 87)
        Me.Label14.Size = New System.Drawing.Size(130, 21)
        Me.Label14.Text = "On Stop"
        Me.ddlCreditControlOnStop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ddlCreditControlOnStop.Location = New System.Drawing.Point(136, 84)
        Me.ddlCreditControlOnStop.Size = New System.Drawing.Size(200, 21)
        Me.cbCreditControlOnStopOverride.Location = New System.Drawing.Point(346, 84)
        Me.cbCreditControlOnStopOverride.Size = New System.Drawing.Size(110, 23)
        Me.cbCreditControlOnStopOverride.Text = "Override"
        Me.tpOrdersQuotesAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.tpOrdersQuotesAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tpOrdersQuotesAdvanced.Name = "tpOrdersQuotesAdvanced"
        Me.tpOrdersQuotesAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOrdersQuotesAdvanced.Size = New System.Drawing.Size(473, 433)
        Me.tpOrdersQuotesAdvanced.TabIndex = 2
        Me.tpOrdersQuotesAdvanced.Text = "Advanced"
        Me.cbShowSerialNumberColumn.Location = New System.Drawing.Point(6, 6)
        Me.cbShowSerialNumberColumn.Name = "cbShowSerialNumberColumn"
        Me.cbShowSerialNumberColumn.Size = New System.Drawing.Size(300, 23)
        Me.cbShowSerialNumberColumn.Text = "Show Serial Number Column"
        Me.lblOrdersSerialNumberCol.Enabled = False
        Me.lblOrdersSerialNumberCol.Location = New System.Drawing.Point(6, 37)
        Me.lblOrdersSerialNumberCol.Name = "lblOrdersSerialNumberCol"
        Me.lblOrdersSerialNumberCol.Size = New System.Drawing.Size(130, 21)
        Me.lblOrdersSerialNumberCol.Text = "Serial Number Column"
        Me.txtSerialNumberColumnName.Enabled = False
        Me.txtSerialNumberColumnName.Location = New System.Drawing.Point(142, 34)
        Me.txtSerialNumberColumnName.Name = "txtSerialNumberColumnName"
        Me.txtSerialNumberColumnName.Size = New System.Drawing.Size(200, 20)
        Me.btnOrderQuoteChangeNumber.Location = New System.Drawing.Point(6, 70)
        Me.btnOrderQuoteChangeNumber.Name = "btnOrderQuoteChangeNumber"
        Me.btnOrderQuoteChangeNumber.Size = New System.Drawing.Size(250, 23)
        Me.btnOrderQuoteChangeNumber.Text = "Change Order/Quote Auto-numbering"
        Me.btnOrderQuoteChangeNumber.UseVisualStyleBackColor = True
        Me.tpEPOS.BackColor = System.Drawing.SystemColors.Control
        Me.tpEPOS.Location = New System.Drawing.Point(124, 4)
        Me.tpEPOS.Name = "tpEPOS"
        Me.tpEPOS.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEPOS.Size = New System.Drawing.Size(487, 465)
        Me.tpEPOS.TabIndex = 3
        Me.tpEPOS.Text = "EPOS"
        Me.tpProducts.BackColor = System.Drawing.SystemColors.Control
        Me.tpProducts.Location = New System.Drawing.Point(124, 4)
        Me.tpProducts.Name = "tpProducts"
        Me.tpProducts.Padding = New System.Windows.Forms.Padding(3)
        Me.tpProducts.Size = New System.Drawing.Size(487, 465)
        Me.tpProducts.TabIndex = 4
        Me.tpProducts.Text = "Products"
        Me.tcEPOSOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcEPOSOptions.Name = "tcEPOSOptions"
        Me.tpEPOSOptionsReceiptPrinter.BackColor = System.Drawing.SystemColors.Control
        Me.tpEPOSOptionsReceiptPrinter.Name = "tpEPOSOptionsReceiptPrinter"
        Me.tpEPOSOptionsReceiptPrinter.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEPOSOptionsReceiptPrinter.Text = "Receipt Printer"
        Me.cbEnableReceiptPrinter.Location = New System.Drawing.Point(6, 6)
        Me.cbEnableReceiptPrinter.Name = "cbEnableReceiptPrinter"
        Me.cbEnableReceiptPrinter.Size = New System.Drawing.Size(300, 23)
        Me.cbEnableReceiptPrinter.Text = "Enable Receipt Printer"
        Me.cbReceiptPrinter.Location = New System.Drawing.Point(6, 34)
        Me.cbReceiptPrinter.Name = "cbReceiptPrinter"
        Me.cbReceiptPrinter.Size = New System.Drawing.Size(300, 23)
        Me.cbReceiptPrintMultipleLines.Location = New System.Drawing.Point(6, 118)
        Me.cbReceiptPrintMultipleLines.Name = "cbReceiptPrintMultipleLines"
        Me.cbReceiptPrintMultipleLines.Size = New System.Drawing.Size(300, 23)
        Me.cbReceiptPrintMultipleLines.Text = "Receipt Print Multiple Lines"
        Me.btnReceiptText.Location = New System.Drawing.Point(6, 146)
        Me.btnReceiptText.Name = "btnReceiptText"
        Me.btnReceiptText.Size = New System.Drawing.Size(300, 23)
        Me.btnReceiptText.Text = "Receipt Text"
        Me.btnPOSTestPostPrintCommand.Text = "POS Test Post Print Command"
        Me.tpEPOSOptionsPoleDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.tpEPOSOptionsPoleDisplay.Name = "tpEPOSOptionsPoleDisplay"
        Me.tpEPOSOptionsPoleDisplay.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEPOSOptionsPoleDisplay.Text = "Pole Display"
        Me.cbEnablePoleDisplay.Location = New System.Drawing.Point(6, 6)
        Me.cbEnablePoleDisplay.Name = "cbEnablePoleDisplay"
        Me.cbEnablePoleDisplay.Size = New System.Drawing.Size(300, 23)
        Me.cbEnablePoleDisplay.Text = "Enable Pole Display"
        Me.nudComPort.Location = New System.Drawing.Point(6, 34)
        Me.nudComPort.Name = "nudComPort"
        Me.nudComPort.Size = New System.Drawing.Size(300, 23)
        Me.nudPoleLines.Location = New System.Drawing.Point(6, 62)
        Me.nudPoleLines.Name = "nudPoleLines"
        Me.nudPoleLines.Size = New System.Drawing.Size(300, 23)
        Me.nudPoleCharacters.Location = New System.Drawing.Point(6, 90)
        Me.nudPoleCharacters.Name = "nudPoleCharacters"
        Me.nudPoleCharacters.Size = New System.Drawing.Size(300, 23)
        Me.btnPoleSendInitCommand.Text = "Pole Send Init Command"
        Me.txtIdlePoleText.Location = New System.Drawing.Point(6, 174)
        Me.txtIdlePoleText.Name = "txtIdlePoleText"
        Me.txtIdlePoleText.Size = New System.Drawing.Size(300, 23)
        Me.btnPoleSendWelcomeMessage.Text = "Pole Send Welcome Message"
        Me.txtPoleTotalText.Location = New System.Drawing.Point(6, 230)
        Me.txtPoleTotalText.Name = "txtPoleTotalText"
        Me.txtPoleTotalText.Size = New System.Drawing.Size(300, 23)
        Me.txtPoleAmountDueText.Location = New System.Drawing.Point(6, 342)
        Me.txtPoleAmountDueText.Name = "txtPoleAmountDueText"
        Me.txtPoleAmountDueText.Size = New System.Drawing.Size(300, 23)
        Me.txtPoleChangeText.Location = New System.Drawing.Point(6, 370)
        Me.txtPoleChangeText.Name = "txtPoleChangeText"
        Me.txtPoleChangeText.Size = New System.Drawing.Size(300, 23)
        Me.txtPoleDisplayCurrencySymbol.Location = New System.Drawing.Point(6, 314)
        Me.txtPoleDisplayCurrencySymbol.Name = "txtPoleDisplayCurrencySymbol"
        Me.txtPoleDisplayCurrencySymbol.Size = New System.Drawing.Size(300, 23)
        Me.tpPOSAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.tpPOSAdvanced.Name = "tpPOSAdvanced"
        Me.tpPOSAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPOSAdvanced.Text = "Advanced"
        Me.cbPOSShowClock.Location = New System.Drawing.Point(6, 6)
        Me.cbPOSShowClock.Name = "cbPOSShowClock"
        Me.cbPOSShowClock.Size = New System.Drawing.Size(300, 23)
        Me.cbPOSShowClock.Text = "POS Show Clock"
        Me.cbPOSShowStockLevels.Location = New System.Drawing.Point(6, 34)
        Me.cbPOSShowStockLevels.Name = "cbPOSShowStockLevels"
        Me.cbPOSShowStockLevels.Size = New System.Drawing.Size(300, 23)
        Me.cbPOSShowStockLevels.Text = "POS Show Stock Levels"
        Me.btnPOSTestTillOpenCommand.Text = "POS Test Till Open Command"
        Me.cbEnableAdvancedPrintOptions.Location = New System.Drawing.Point(6, 146)
        Me.cbEnableAdvancedPrintOptions.Name = "cbEnableAdvancedPrintOptions"
        Me.cbEnableAdvancedPrintOptions.Size = New System.Drawing.Size(300, 23)
        Me.cbEnableAdvancedPrintOptions.Text = "Enable Advanced Print Options"
        Me.btnPOSAdvancedPrintOptions.Location = New System.Drawing.Point(6, 174)
        Me.btnPOSAdvancedPrintOptions.Name = "btnPOSAdvancedPrintOptions"
        Me.btnPOSAdvancedPrintOptions.Size = New System.Drawing.Size(300, 23)
        Me.btnPOSAdvancedPrintOptions.Text = "POS Advanced Print Options"
        Me.tcProducts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcProducts.Name = "tcProducts"
        Me.tpProductInfo.BackColor = System.Drawing.SystemColors.Control
        Me.tpProductInfo.Name = "tpProductInfo"
        Me.tpProductInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tpProductInfo.Text = "Product Info"
        Me.txtSummaryProductInfo.Location = New System.Drawing.Point(6, 6)
        Me.txtSummaryProductInfo.Name = "txtSummaryProductInfo"
        Me.txtSummaryProductInfo.Multiline = True
        Me.txtSummaryProductInfo.ReadOnly = True
        Me.txtSummaryProductInfo.Size = New System.Drawing.Size(460, 48)
        Me.cbProductInfoUseInlineHtmlStyles.Location = New System.Drawing.Point(39, 66)
        Me.cbProductInfoUseInlineHtmlStyles.Name = "cbProductInfoUseInlineHtmlStyles"
        Me.cbProductInfoUseInlineHtmlStyles.Size = New System.Drawing.Size(400, 19)
        Me.cbProductInfoUseInlineHtmlStyles.TabIndex = 70
        Me.cbProductInfoUseInlineHtmlStyles.Text = "Use inline HTML styles in product descriptions"
        Me.btnProductInfoEditCss.Location = New System.Drawing.Point(39, 91)
        Me.btnProductInfoEditCss.Name = "btnProductInfoEditCss"
        Me.btnProductInfoEditCss.Size = New System.Drawing.Size(120, 23)
        Me.btnProductInfoEditCss.TabIndex = 71
        Me.btnProductInfoEditCss.Text = "Edit CSS..."
        Me.pnProductsInfoResizeControls.Location = New System.Drawing.Point(6, 178)
        Me.pnProductsInfoResizeControls.Name = "pnProductsInfoResizeControls"
        Me.pnProductsInfoResizeControls.Size = New System.Drawing.Size(460, 150)
        Me.txtProductInfoJPGQuality.Location = New System.Drawing.Point(6, 340)
        Me.txtProductInfoJPGQuality.Name = "txtProductInfoJPGQuality"
        Me.txtProductInfoJPGQuality.Size = New System.Drawing.Size(300, 23)
        Me.tpDefaultMargins.BackColor = System.Drawing.SystemColors.Control
        Me.tpDefaultMargins.Name = "tpDefaultMargins"
        Me.tpDefaultMargins.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDefaultMargins.Text = "Default Margins"
        Me.txtSummaryDefaultMargins.Location = New System.Drawing.Point(6, 6)
        Me.txtSummaryDefaultMargins.Name = "txtSummaryDefaultMargins"
        Me.txtSummaryDefaultMargins.Multiline = True
        Me.txtSummaryDefaultMargins.ReadOnly = True
        Me.txtSummaryDefaultMargins.Size = New System.Drawing.Size(460, 48)
        Me.cbUpdateSubcategoryMargins.Location = New System.Drawing.Point(6, 60)
        Me.cbUpdateSubcategoryMargins.Name = "cbUpdateSubcategoryMargins"
        Me.cbUpdateSubcategoryMargins.Size = New System.Drawing.Size(300, 23)
        Me.cbUpdateSubcategoryMargins.Text = "Update Subcategory Margins"
        Me.dgvDefaultMargins.Location = New System.Drawing.Point(6, 88)
        Me.dgvDefaultMargins.Name = "dgvDefaultMargins"
        Me.dgvDefaultMargins.Size = New System.Drawing.Size(460, 300)
        Me.dgvDefaultMargins.AllowUserToAddRows = False
        Me.dgvDefaultMargins.AllowUserToDeleteRows = False
        Me.Description.HeaderText = "Product Category"
        Me.Description.Name = "Description"
        Me.Description.ReadOnly = True
        Me.Description.Width = 160
        Me.TradeMargin.HeaderText = "Trade Margin"
        Me.TradeMargin.Name = "TradeMargin"
        Me.RetailMargin.HeaderText = "Retail Margin"
        Me.RetailMargin.Name = "RetailMargin"
        Me.TradeMarkup.HeaderText = "Trade Markup"
        Me.TradeMarkup.Name = "TradeMarkup"
        Me.RetailMarkup.HeaderText = "Retail Markup"
        Me.RetailMarkup.Name = "RetailMarkup"
        Me.CategoryOptionsId.Name = "CategoryOptionsId"
        Me.CategoryOptionsId.Visible = False
        Me.IsSubCategory.Name = "IsSubcategory"
        Me.IsSubCategory.Visible = False
        Me.OriginalCategoryId.Name = "OriginalCategoryId"
        Me.OriginalCategoryId.Visible = False
        Me.ParentCategoryId.Name = "ParentCategoryId"
        Me.ParentCategoryId.Visible = False
        Me.cbAssembliesAllVersionsUseSameSellPrice.Location = New System.Drawing.Point(3, 3)
        Me.cbAssembliesAllVersionsUseSameSellPrice.Name = "cbAssembliesAllVersionsUseSameSellPrice"
        Me.cbAssembliesAllVersionsUseSameSellPrice.Size = New System.Drawing.Size(400, 19)
        Me.cbAssembliesAllVersionsUseSameSellPrice.TabIndex = 0
        Me.cbAssembliesAllVersionsUseSameSellPrice.Text = "All versions of an assembly use the same sell price"
        Me.cbAssembliesUseCalculatedCostPrice.Location = New System.Drawing.Point(3, 28)
        Me.cbAssembliesUseCalculatedCostPrice.Name = "cbAssembliesUseCalculatedCostPrice"
        Me.cbAssembliesUseCalculatedCostPrice.Size = New System.Drawing.Size(400, 19)
        Me.cbAssembliesUseCalculatedCostPrice.TabIndex = 1
        Me.cbAssembliesUseCalculatedCostPrice.Text = "Use the calculated cost price for assemblies"
        Me.cbProductsCostPriceAffectsSellPrice.Location = New System.Drawing.Point(94, 290)
        Me.cbProductsCostPriceAffectsSellPrice.Name = "cbProductsCostPriceAffectsSellPrice"
        Me.cbProductsCostPriceAffectsSellPrice.Size = New System.Drawing.Size(400, 19)
        Me.cbProductsCostPriceAffectsSellPrice.TabIndex = 65
        Me.cbProductsCostPriceAffectsSellPrice.Text = "Changing the cost price keeps the sell price the same"
        Me.btnProductsApplyCostPriceDefaults.Location = New System.Drawing.Point(94, 315)
        Me.btnProductsApplyCostPriceDefaults.Name = "btnProductsApplyCostPriceDefaults"
        Me.btnProductsApplyCostPriceDefaults.Size = New System.Drawing.Size(250, 23)
        Me.btnProductsApplyCostPriceDefaults.TabIndex = 66
        Me.btnProductsApplyCostPriceDefaults.Text = "Apply to All Existing Products"
        Me.ResetTemporaryAllocationsButton.Location = New System.Drawing.Point(94, 390)
        Me.ResetTemporaryAllocationsButton.Name = "ResetTemporaryAllocationsButton"
        Me.ResetTemporaryAllocationsButton.Size = New System.Drawing.Size(250, 23)
        Me.ResetTemporaryAllocationsButton.TabIndex = 67
        Me.ResetTemporaryAllocationsButton.Text = "Reset Temporary Allocations"
        Me.cbAutoPurchaseProducts.Location = New System.Drawing.Point(93, 90)
        Me.cbAutoPurchaseProducts.Name = "cbAutoPurchaseProducts"
        Me.cbAutoPurchaseProducts.Size = New System.Drawing.Size(400, 19)
        Me.cbAutoPurchaseProducts.TabIndex = 75
        Me.cbAutoPurchaseProducts.Text = "Auto purchase products when running automatic stock control"
        Me.btnPurchasesApplyAutoPurchaseProductsBehaviour.Location = New System.Drawing.Point(93, 115)
        Me.btnPurchasesApplyAutoPurchaseProductsBehaviour.Name = "btnPurchasesApplyAutoPurchaseProductsBehaviour"
        Me.btnPurchasesApplyAutoPurchaseProductsBehaviour.Size = New System.Drawing.Size(250, 23)
        Me.btnPurchasesApplyAutoPurchaseProductsBehaviour.TabIndex = 76
        Me.btnPurchasesApplyAutoPurchaseProductsBehaviour.Text = "Apply to All Existing Products"
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
    End Sub

End Class
