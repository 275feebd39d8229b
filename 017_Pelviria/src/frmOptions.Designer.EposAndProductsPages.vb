Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    ' This form's designer code for InitializeComponentPart3 is missing: it placed the EPOS and Products pages' own tab
    ' controls, their pages and the controls no other InitializeComponent method places. Here they stand in the pages in
    ' a plain column, as the pages' code names them (SelectTab finds a page by its Name).
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart3()
        Me.tpEPOS.Controls.Add(Me.tcEPOSOptions)
        Me.tcEPOSOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcEPOSOptions.Name = "tcEPOSOptions"
        Me.tcEPOSOptions.Controls.Add(Me.tpEPOSOptionsReceiptPrinter)
        Me.tpEPOSOptionsReceiptPrinter.BackColor = System.Drawing.SystemColors.Control
        Me.tpEPOSOptionsReceiptPrinter.Name = "tpEPOSOptionsReceiptPrinter"
        Me.tpEPOSOptionsReceiptPrinter.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEPOSOptionsReceiptPrinter.Text = "Receipt Printer"
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbEnableReceiptPrinter)
        Me.cbEnableReceiptPrinter.Location = New System.Drawing.Point(6, 6)
        Me.cbEnableReceiptPrinter.Name = "cbEnableReceiptPrinter"
        Me.cbEnableReceiptPrinter.Size = New System.Drawing.Size(300, 23)
        Me.cbEnableReceiptPrinter.Text = "Enable Receipt Printer"
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbReceiptPrinter)
        Me.cbReceiptPrinter.Location = New System.Drawing.Point(6, 34)
        Me.cbReceiptPrinter.Name = "cbReceiptPrinter"
        Me.cbReceiptPrinter.Size = New System.Drawing.Size(300, 23)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.rbPOSPrintDriverTypeWindows)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.rbPOSPrintDriverTypeESCPOS)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbReceiptPrintMultipleLines)
        Me.cbReceiptPrintMultipleLines.Location = New System.Drawing.Point(6, 118)
        Me.cbReceiptPrintMultipleLines.Name = "cbReceiptPrintMultipleLines"
        Me.cbReceiptPrintMultipleLines.Size = New System.Drawing.Size(300, 23)
        Me.cbReceiptPrintMultipleLines.Text = "Receipt Print Multiple Lines"
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbPOSPrintLogoOnReceipts)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbPOSPrintPaymentSummaryOnReceipts)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.cbPOSPrintSKUOnReceipts)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.btnReceiptText)
        Me.btnReceiptText.Location = New System.Drawing.Point(6, 230)
        Me.btnReceiptText.Name = "btnReceiptText"
        Me.btnReceiptText.Size = New System.Drawing.Size(300, 23)
        Me.btnReceiptText.Text = "Receipt Text"
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.txtPOSPostPrintCommand)
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.btnPOSTestPostPrintCommand)
        Me.btnPOSTestPostPrintCommand.Text = "POS Test Post Print Command"
        Me.tpEPOSOptionsReceiptPrinter.Controls.Add(Me.btnPOSPrintTestReceipt)
        Me.tcEPOSOptions.Controls.Add(Me.tpEPOSOptionsPoleDisplay)
        Me.tpEPOSOptionsPoleDisplay.BackColor = System.Drawing.SystemColors.Control
        Me.tpEPOSOptionsPoleDisplay.Name = "tpEPOSOptionsPoleDisplay"
        Me.tpEPOSOptionsPoleDisplay.Padding = New System.Windows.Forms.Padding(3)
        Me.tpEPOSOptionsPoleDisplay.Text = "Pole Display"
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.cbEnablePoleDisplay)
        Me.cbEnablePoleDisplay.Location = New System.Drawing.Point(6, 6)
        Me.cbEnablePoleDisplay.Name = "cbEnablePoleDisplay"
        Me.cbEnablePoleDisplay.Size = New System.Drawing.Size(300, 23)
        Me.cbEnablePoleDisplay.Text = "Enable Pole Display"
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.nudComPort)
        Me.nudComPort.Location = New System.Drawing.Point(6, 34)
        Me.nudComPort.Name = "nudComPort"
        Me.nudComPort.Size = New System.Drawing.Size(300, 23)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.nudPoleLines)
        Me.nudPoleLines.Location = New System.Drawing.Point(6, 62)
        Me.nudPoleLines.Name = "nudPoleLines"
        Me.nudPoleLines.Size = New System.Drawing.Size(300, 23)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.nudPoleCharacters)
        Me.nudPoleCharacters.Location = New System.Drawing.Point(6, 90)
        Me.nudPoleCharacters.Name = "nudPoleCharacters"
        Me.nudPoleCharacters.Size = New System.Drawing.Size(300, 23)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtPoleInitCommand)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.btnPoleSendInitCommand)
        Me.btnPoleSendInitCommand.Text = "Pole Send Init Command"
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtIdlePoleText)
        Me.txtIdlePoleText.Location = New System.Drawing.Point(6, 174)
        Me.txtIdlePoleText.Name = "txtIdlePoleText"
        Me.txtIdlePoleText.Size = New System.Drawing.Size(300, 23)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.btnPoleSendWelcomeMessage)
        Me.btnPoleSendWelcomeMessage.Text = "Pole Send Welcome Message"
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtPoleTotalText)
        Me.txtPoleTotalText.Location = New System.Drawing.Point(6, 230)
        Me.txtPoleTotalText.Name = "txtPoleTotalText"
        Me.txtPoleTotalText.Size = New System.Drawing.Size(300, 23)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtPoleAmountDueText)
        Me.txtPoleAmountDueText.Location = New System.Drawing.Point(6, 258)
        Me.txtPoleAmountDueText.Name = "txtPoleAmountDueText"
        Me.txtPoleAmountDueText.Size = New System.Drawing.Size(300, 23)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtPoleChangeText)
        Me.txtPoleChangeText.Location = New System.Drawing.Point(6, 286)
        Me.txtPoleChangeText.Name = "txtPoleChangeText"
        Me.txtPoleChangeText.Size = New System.Drawing.Size(300, 23)
        Me.tpEPOSOptionsPoleDisplay.Controls.Add(Me.txtPoleDisplayCurrencySymbol)
        Me.txtPoleDisplayCurrencySymbol.Location = New System.Drawing.Point(6, 314)
        Me.txtPoleDisplayCurrencySymbol.Name = "txtPoleDisplayCurrencySymbol"
        Me.txtPoleDisplayCurrencySymbol.Size = New System.Drawing.Size(300, 23)
        Me.tcEPOSOptions.Controls.Add(Me.tpPOSAdvanced)
        Me.tpPOSAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.tpPOSAdvanced.Name = "tpPOSAdvanced"
        Me.tpPOSAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tpPOSAdvanced.Text = "Advanced"
        Me.tpPOSAdvanced.Controls.Add(Me.cbPOSShowClock)
        Me.cbPOSShowClock.Location = New System.Drawing.Point(6, 6)
        Me.cbPOSShowClock.Name = "cbPOSShowClock"
        Me.cbPOSShowClock.Size = New System.Drawing.Size(300, 23)
        Me.cbPOSShowClock.Text = "POS Show Clock"
        Me.tpPOSAdvanced.Controls.Add(Me.cbPOSShowStockLevels)
        Me.cbPOSShowStockLevels.Location = New System.Drawing.Point(6, 34)
        Me.cbPOSShowStockLevels.Name = "cbPOSShowStockLevels"
        Me.cbPOSShowStockLevels.Size = New System.Drawing.Size(300, 23)
        Me.cbPOSShowStockLevels.Text = "POS Show Stock Levels"
        Me.tpPOSAdvanced.Controls.Add(Me.txtTillCurrencySymbol)
        Me.tpPOSAdvanced.Controls.Add(Me.txtTillOpenString)
        Me.tpPOSAdvanced.Controls.Add(Me.btnPOSTestTillOpenCommand)
        Me.btnPOSTestTillOpenCommand.Text = "POS Test Till Open Command"
        Me.tpPOSAdvanced.Controls.Add(Me.cbEnableAdvancedPrintOptions)
        Me.cbEnableAdvancedPrintOptions.Location = New System.Drawing.Point(6, 146)
        Me.cbEnableAdvancedPrintOptions.Name = "cbEnableAdvancedPrintOptions"
        Me.cbEnableAdvancedPrintOptions.Size = New System.Drawing.Size(300, 23)
        Me.cbEnableAdvancedPrintOptions.Text = "Enable Advanced Print Options"
        Me.tpPOSAdvanced.Controls.Add(Me.btnPOSAdvancedPrintOptions)
        Me.btnPOSAdvancedPrintOptions.Location = New System.Drawing.Point(6, 174)
        Me.btnPOSAdvancedPrintOptions.Name = "btnPOSAdvancedPrintOptions"
        Me.btnPOSAdvancedPrintOptions.Size = New System.Drawing.Size(300, 23)
        Me.btnPOSAdvancedPrintOptions.Text = "POS Advanced Print Options"
        Me.tpProducts.Controls.Add(Me.tcProducts)
        Me.tcProducts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcProducts.Name = "tcProducts"
        Me.tcProducts.Controls.Add(Me.tpStockControlMode)
        Me.tpStockControlMode.BackColor = System.Drawing.SystemColors.Control
        Me.tpStockControlMode.Name = "tpStockControlMode"
        Me.tpStockControlMode.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStockControlMode.Text = "Stock Control"
        Me.tpStockControlMode.Controls.Add(Me.txtSummaryStockControl)
        Me.txtSummaryStockControl.Location = New System.Drawing.Point(6, 6)
        Me.txtSummaryStockControl.Name = "txtSummaryStockControl"
        Me.txtSummaryStockControl.Multiline = True
        Me.txtSummaryStockControl.ReadOnly = True
        Me.txtSummaryStockControl.Size = New System.Drawing.Size(460, 48)
        Me.tpStockControlMode.Controls.Add(Me.cbStockControlMode)
        Me.tpStockControlMode.Controls.Add(Me.pnStockControlModeManual)
        Me.pnStockControlModeManual.Location = New System.Drawing.Point(6, 88)
        Me.pnStockControlModeManual.Name = "pnStockControlModeManual"
        Me.pnStockControlModeManual.Size = New System.Drawing.Size(460, 24)
        Me.tpStockControlMode.Controls.Add(Me.txtStockControlManual)
        Me.txtStockControlManual.Location = New System.Drawing.Point(6, 118)
        Me.txtStockControlManual.Name = "txtStockControlManual"
        Me.txtStockControlManual.Size = New System.Drawing.Size(300, 23)
        Me.tpStockControlMode.Controls.Add(Me.pnStockControlModeSemi)
        Me.pnStockControlModeSemi.Location = New System.Drawing.Point(6, 146)
        Me.pnStockControlModeSemi.Name = "pnStockControlModeSemi"
        Me.pnStockControlModeSemi.Size = New System.Drawing.Size(460, 24)
        Me.tpStockControlMode.Controls.Add(Me.txtStockControlSemiAuto)
        Me.txtStockControlSemiAuto.Location = New System.Drawing.Point(6, 176)
        Me.txtStockControlSemiAuto.Name = "txtStockControlSemiAuto"
        Me.txtStockControlSemiAuto.Size = New System.Drawing.Size(300, 23)
        Me.tpStockControlMode.Controls.Add(Me.pnStockControlModeAuto)
        Me.pnStockControlModeAuto.Location = New System.Drawing.Point(6, 204)
        Me.pnStockControlModeAuto.Name = "pnStockControlModeAuto"
        Me.pnStockControlModeAuto.Size = New System.Drawing.Size(460, 24)
        Me.tpStockControlMode.Controls.Add(Me.txtStockControlAutomatic)
        Me.txtStockControlAutomatic.Location = New System.Drawing.Point(6, 234)
        Me.txtStockControlAutomatic.Name = "txtStockControlAutomatic"
        Me.txtStockControlAutomatic.Size = New System.Drawing.Size(300, 23)
        Me.tpStockControlMode.Controls.Add(Me.pnStockControlModeTips)
        Me.pnStockControlModeTips.Location = New System.Drawing.Point(6, 262)
        Me.pnStockControlModeTips.Name = "pnStockControlModeTips"
        Me.pnStockControlModeTips.Size = New System.Drawing.Size(460, 24)
        Me.tcProducts.Controls.Add(Me.tpProductInfo)
        Me.tpProductInfo.BackColor = System.Drawing.SystemColors.Control
        Me.tpProductInfo.Name = "tpProductInfo"
        Me.tpProductInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tpProductInfo.Text = "Product Info"
        Me.tpProductInfo.Controls.Add(Me.txtSummaryProductInfo)
        Me.txtSummaryProductInfo.Location = New System.Drawing.Point(6, 6)
        Me.txtSummaryProductInfo.Name = "txtSummaryProductInfo"
        Me.txtSummaryProductInfo.Multiline = True
        Me.txtSummaryProductInfo.ReadOnly = True
        Me.txtSummaryProductInfo.Size = New System.Drawing.Size(460, 48)
        Me.tpProductInfo.Controls.Add(Me.cbProductInfoResizeImages)
        Me.tpProductInfo.Controls.Add(Me.pnProductsInfoResizeControls)
        Me.pnProductsInfoResizeControls.Location = New System.Drawing.Point(6, 88)
        Me.pnProductsInfoResizeControls.Name = "pnProductsInfoResizeControls"
        Me.pnProductsInfoResizeControls.Size = New System.Drawing.Size(460, 24)
        Me.tpProductInfo.Controls.Add(Me.rbResizeHeight)
        Me.rbResizeHeight.Text = "Resize Height"
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoResizeHeight)
        Me.txtProductInfoResizeHeight.Location = New System.Drawing.Point(6, 146)
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoHeight)
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoResizeHigh)
        Me.txtProductInfoResizeHigh.Location = New System.Drawing.Point(6, 202)
        Me.txtProductInfoResizeHigh.Name = "txtProductInfoResizeHigh"
        Me.txtProductInfoResizeHigh.Size = New System.Drawing.Size(300, 23)
        Me.tpProductInfo.Controls.Add(Me.rbResizeWidth)
        Me.rbResizeWidth.Text = "Resize Width"
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoResizeWidth)
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoWidth)
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoResizeWide)
        Me.txtProductInfoResizeWide.Location = New System.Drawing.Point(6, 314)
        Me.txtProductInfoResizeWide.Name = "txtProductInfoResizeWide"
        Me.txtProductInfoResizeWide.Size = New System.Drawing.Size(300, 23)
        Me.tpProductInfo.Controls.Add(Me.rbProductInfoResizeSquare)
        Me.rbProductInfoResizeSquare.Text = "Product Info Resize Square"
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoResizeSquare)
        Me.txtProductInfoResizeSquare.Location = New System.Drawing.Point(6, 370)
        Me.txtProductInfoResizeSquare.Name = "txtProductInfoResizeSquare"
        Me.txtProductInfoResizeSquare.Size = New System.Drawing.Size(300, 23)
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoSquareSize)
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoResizePad)
        Me.txtProductInfoResizePad.Location = New System.Drawing.Point(6, 426)
        Me.txtProductInfoResizePad.Name = "txtProductInfoResizePad"
        Me.txtProductInfoResizePad.Size = New System.Drawing.Size(300, 23)
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoResizeBackground)
        Me.txtProductInfoResizeBackground.Location = New System.Drawing.Point(6, 454)
        Me.txtProductInfoResizeBackground.Name = "txtProductInfoResizeBackground"
        Me.txtProductInfoResizeBackground.Size = New System.Drawing.Size(300, 23)
        Me.tpProductInfo.Controls.Add(Me.pnProductInfoBGColour)
        Me.tpProductInfo.Controls.Add(Me.pnProductsInfoJPGControls)
        Me.pnProductsInfoJPGControls.Location = New System.Drawing.Point(6, 512)
        Me.pnProductsInfoJPGControls.Name = "pnProductsInfoJPGControls"
        Me.pnProductsInfoJPGControls.Size = New System.Drawing.Size(460, 24)
        Me.tpProductInfo.Controls.Add(Me.cbProductInfosaveJPG)
        Me.cbProductInfosaveJPG.Text = "Save JPG"
        Me.tpProductInfo.Controls.Add(Me.txtProductInfoJPGQuality)
        Me.txtProductInfoJPGQuality.Location = New System.Drawing.Point(6, 570)
        Me.txtProductInfoJPGQuality.Name = "txtProductInfoJPGQuality"
        Me.txtProductInfoJPGQuality.Size = New System.Drawing.Size(300, 23)
        Me.tcProducts.Controls.Add(Me.tpLoyaltyPoints)
        Me.tcProducts.Controls.Add(Me.tpDefaultMargins)
        Me.tpDefaultMargins.BackColor = System.Drawing.SystemColors.Control
        Me.tpDefaultMargins.Name = "tpDefaultMargins"
        Me.tpDefaultMargins.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDefaultMargins.Text = "Default Margins"
        Me.tpDefaultMargins.Controls.Add(Me.txtSummaryDefaultMargins)
        Me.txtSummaryDefaultMargins.Location = New System.Drawing.Point(6, 6)
        Me.txtSummaryDefaultMargins.Name = "txtSummaryDefaultMargins"
        Me.txtSummaryDefaultMargins.Multiline = True
        Me.txtSummaryDefaultMargins.ReadOnly = True
        Me.txtSummaryDefaultMargins.Size = New System.Drawing.Size(460, 48)
        Me.tpDefaultMargins.Controls.Add(Me.cbUpdateSubcategoryMargins)
        Me.cbUpdateSubcategoryMargins.Location = New System.Drawing.Point(6, 60)
        Me.cbUpdateSubcategoryMargins.Name = "cbUpdateSubcategoryMargins"
        Me.cbUpdateSubcategoryMargins.Size = New System.Drawing.Size(300, 23)
        Me.cbUpdateSubcategoryMargins.Text = "Update Subcategory Margins"
        Me.tpDefaultMargins.Controls.Add(Me.dgvDefaultMargins)
        Me.dgvDefaultMargins.Location = New System.Drawing.Point(6, 88)
        Me.dgvDefaultMargins.Name = "dgvDefaultMargins"
        Me.dgvDefaultMargins.Size = New System.Drawing.Size(460, 300)
        Me.tcProducts.Controls.Add(Me.tpProductsAdvanced)
    End Sub

End Class
