' Tracks unsaved edits on the options form, checks the entered settings before a save, and writes
' the general, document-management and finance settings back to configuration. Each Has...Changed
' function compares a group of _Original... baseline fields, set elsewhere in the class, with the
' current control values. The Commit... routines reset those same baselines to the values being
' saved, so the comparisons read as unchanged afterwards. IsValidData saves nothing itself; it
' stops at the first broken rule and sends the user to the control at fault. The
' document-management and finance commits read controls through Invoke, then push the captured
' baselines to configuration in parallel tasks and wait for all of them.
Imports IXTETOR
Imports IXTETOR.Common
Imports IXTETOR.db
Imports Config = IXTETOR.Config
Imports Pelviria.My.Resources
Imports Pelviria.PaymentSense
Imports Pelviria.PaymentSense.Common
Imports System.Data.Entity
Imports AquilaControls.Utilities.ValidationEngine
Imports System.Threading.Tasks

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when any till, receipt-printer or pole-display setting differs from its
    ''' baseline. The conditions are joined with Or, not OrElse, so every comparison is evaluated
    ''' even after one has differed. The result is the same either way. The numeric up-down settings
    ''' (COM port, pole characters and pole lines) are compared through their Value property.
    ''' </summary>
    Private Function HasEPOSDataChanged() As Boolean
        If _OriginalEPOSReceiptEnable <> cbEnableReceiptPrinter.Checked Or
           _OriginalEPOSReceiptPrinterName <> cbReceiptPrinter.Text Or
           _OriginalEPOSTillOpenString <> txtTillOpenString.Text Or
           _OriginalEPOSReceiptMultipleLines <> cbReceiptPrintMultipleLines.Checked Or
           _OriginalEPOSReceiptColWidth <> txtPrinterColumns.Text Or
           _OriginalEPOSReceiptCurrencyChar <> txtTillCurrencySymbol.Text Or
           _OriginalEPOSPoleDisplayEnable <> cbEnablePoleDisplay.Checked Or
           _OriginalEPOSPoleDisplayPort <> nudComPort.Value Or
           _OriginalEPOSPoleDisplayWelcomeMessage <> txtIdlePoleText.Text Or
           _OriginalEPOSPoleDisplayCurrencyChar <> txtPoleDisplayCurrencySymbol.Text Or
           _OriginalEPOSAdvancedPrintingEnabled <> cbEnableAdvancedPrintOptions.Checked Or
           _OriginalEPOSReceiptESCPOS <> rbPOSPrintDriverTypeESCPOS.Checked Or
           _OriginalEPOSReceiptPostPrintCode <> txtPOSPostPrintCommand.Text Or
           _OriginalEPOSReceiptPrintLogo <> cbPOSPrintLogoOnReceipts.Checked Or
           _OriginalEPOSShowClock <> cbPOSShowClock.Checked Or
           _OriginalEPOSShowStockLevels <> cbPOSShowStockLevels.Checked Or
           _OriginalEPOSReceiptShowPaymentSummary <> cbPOSPrintPaymentSummaryOnReceipts.Checked Or
           _OriginalEPOSReceiptShowProductSKU <> cbPOSPrintSKUOnReceipts.Checked Or
           _OriginalEPOSPoleAmountDueText <> txtPoleAmountDueText.Text Or
           _OriginalEPOSPoleChangeText <> txtPoleChangeText.Text Or
           _OriginalEPOSPoleCharactersPerLine <> nudPoleCharacters.Value Or
           _OriginalEPOSPoleInitCommand <> txtPoleInitCommand.Text Or
           _OriginalEPOSPoleLineCount <> nudPoleLines.Value Or
           _OriginalEPOSPoleTotalText <> txtPoleTotalText.Text Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Follows the same pattern as HasEPOSDataChanged for six header lines, two footer note lines,
    ''' six footer lines and three alignment checkboxes. All of these are read from controls on the
    ''' ReceiptOptions object rather than on this form, so that object must be set whenever this
    ''' function is called.
    ''' </summary>
    Private Function HasEPOSReceiptChanged() As Boolean
        If _OriginalEPOSReceiptHeader1 <> ReceiptOptions.txtReceiptHeader1.Text Or
           _OriginalEPOSReceiptHeader2 <> ReceiptOptions.txtReceiptHeader2.Text Or
           _OriginalEPOSReceiptHeader3 <> ReceiptOptions.txtReceiptHeader3.Text Or
           _OriginalEPOSReceiptHeader4 <> ReceiptOptions.txtReceiptHeader4.Text Or
           _OriginalEPOSReceiptHeader5 <> ReceiptOptions.txtReceiptHeader5.Text Or
           _OriginalEPOSReceiptHeader6 <> ReceiptOptions.txtReceiptHeader6.Text Or
           _OriginalEPOSREceiptFooterNoteLine1 <> ReceiptOptions.txtReceiptFooterNoteLine1.Text Or
           _OriginalEPOSREceiptFooterNoteLine2 <> ReceiptOptions.txtReceiptFooterNoteLine2.Text Or
           _OriginalEPOSReceiptFooter1 <> ReceiptOptions.txtReceiptFooter1.Text Or
           _OriginalEPOSReceiptFooter2 <> ReceiptOptions.txtReceiptFooter2.Text Or
           _OriginalEPOSReceiptFooter3 <> ReceiptOptions.txtReceiptFooter3.Text Or
           _OriginalEPOSReceiptFooter4 <> ReceiptOptions.txtReceiptFooter4.Text Or
           _OriginalEPOSReceiptFooter5 <> ReceiptOptions.txtReceiptFooter5.Text Or
           _OriginalEPOSReceiptFooter6 <> ReceiptOptions.txtReceiptFooter6.Text Or
           _OriginalEPOSReceiptCenterAlignFooter <> ReceiptOptions.cbPOSReceiptCenterAlignFooterText.Checked Or
           _OriginalEPOSReceiptCenterAlignHeader <> ReceiptOptions.cbPOSReceiptCenterAlignHeaderText.Checked Or
           _OriginalEPOSReceiptCenterAlignNotes <> ReceiptOptions.cbPOSReceiptCenterAlignNoteText.Checked Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Covers stock control mode, product image resizing and loyalty points. Numeric baselines are
    ''' turned into text with CStr and compared with the raw text box contents, so the comparison is
    ''' textual. A stored width of 200 against the text "0200" or "200 " counts as a change even
    ''' though the number is the same.
    ''' </summary>
    Private Function HasProductDataChanged() As Boolean
        If _OriginalProductsStockControlMode <> cbStockControlMode.SelectedIndex Or
           _OriginalProductInfoResize <> cbProductInfoResizeImages.Checked Or
           Not System.Drawing.ColorTranslator.FromWin32(_OriginalProductInfoResizeBGColour) = pnProductInfoBGColour.BackColor Or
           _OriginalProductInfoResizeMakeSquare <> rbProductInfoResizeSquare.Checked Or
           _OriginalProductInfoResizeHeight <> rbResizeHeight.Checked Or
           CStr(_OriginalProductInfoResizeHeightSize) <> txtProductInfoHeight.Text Or
           _OriginalProductInfoResizeWidth <> rbResizeWidth.Checked Or
           CStr(_OriginalProductInfoResizeWidthSize) <> txtProductInfoWidth.Text Or
           CStr(_OriginalProductInfoResizeSquareSize) <> txtProductInfoSquareSize.Text Or
           _OriginalProductInfoResizeSaveJPG <> cbProductInfosaveJPG.Checked Or
           CStr(_OriginalProductInfoResizeJPGCompression) <> txtProductInfoJPGQuality.Text Or
           _OriginalDiscountPointsEnabled <> cbLoyaltyPointsEnabled.Checked Or
           CStr(_OriginalDiscountPointsPerPoundValue) <> txtLoyaltyPointsEarnValue.Text Or
           CStr(_OriginalDiscountPointsExpiryDays) <> txtLoyaltyPointsExpiryDays.Text Or
           CStr(_OriginalDiscountPointsEarnValue) <> txtLoyaltyPointsRedeemValue.Text Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Combines the payment-terms check with the payment service and regional settings. The
    ''' payment-terms result comes first, but with Or the remaining comparisons are still evaluated.
    ''' The account and country drop-downs are compared by SelectedValue, while the terminal id is
    ''' compared by its displayed Text.
    ''' </summary>
    Private Function HasFinanceDataChanged() As Boolean
        If HasPaymentTermsDatachanged() Or
            _OriginalFinancePaymentSenseAPIKey <> txtFinancePaymentSenseAPIKey.Text Or
            _OriginalFinancePaymentSenseAccount <> ddlFinancePaymentSenseAccount.SelectedValue Or
            _OriginalFinancePaymentSenseHostAddress <> txtFinancePaymentSenseHostAddress.Text Or
            _OriginalFinancePaymentSenseTerminalId <> ddlPaymentSenseTerminalId.Text Or
            _OriginalFinancePaymentSenseEnabled <> cbFinanceEnablePaymentSense.Checked Or
            _OriginalFinanceRegionCountryId <> ddlFinanceRegionalCountries.SelectedValue Or
            _OriginalFinanceRegionCurrencySymbol <> txtFinanceRegionCurrencySymbol.Text Or
            _OriginalFinanceRegionTaxName <> txtFinanceRegionTaxName.Text Or
            _OriginalFinanceRegionISO4217Code <> txtFinanceRegionISO4217Code.Text Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Applies each rule in a fixed order and returns False at the first failure after showing a
    ''' message, so one save attempt reports only one problem. True means every rule passed. Most
    ''' failures first select the main tab and sub-tab that hold the control and focus it, so the
    ''' user is already on the field when the message closes. The mail checks at the top only show
    ''' the message.
    ''' </summary>
    Private Function IsValidData() As Boolean
        If txtSMTPServer.Text.Trim = "" Then
            MessageBox.Show("Please enter a value for Outgoing mail server (SMTP)." & ControlChars.NewLine & "The default value is localhost", "Outgoing mail server (SMTP)", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' A username is required only while SMTP authentication is ticked.
        If cbSMTPAuthentication.Checked Then
            If txtSMTPUsername.Text.Trim = "" Then
                MessageBox.Show("Please enter a value for the username", "Username", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If

        If txtSMTPSender.Text.Trim = "" Then
            MessageBox.Show("Please enter a value for Sender email address." & ControlChars.NewLine & "The default value is databot@shop.example", "Sender email address", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'Check Document Management Path entered if needed
        If cbDocumentManagementEnabled.Checked And String.IsNullOrEmpty(txtDocumentPath.Text) Then
            tcGeneral.SelectTab("tpDocumentManagement")
            MessageBox.Show("You must specify a path if document management enabled.", "Document Management Error", MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            Return False
        End If

        'Check Product Info Options
        If Not IsNumeric(txtProductInfoWidth.Text) Then
            Me.tcMain.SelectTab("tpProducts")
            Me.tcProducts.SelectTab("tpProductInfo")
            txtProductInfoWidth.Focus()
            txtProductInfoWidth.SelectAll()
            MessageBox.Show("Image width must be a valid number.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' Only negative values fail this rule: -1 is rejected and 0 is accepted.
        If CInt(txtProductInfoWidth.Text) < 0 Then
            Me.tcMain.SelectTab("tpProducts")
            Me.tcProducts.SelectTab("tpProductInfo")
            txtProductInfoWidth.Focus()
            txtProductInfoWidth.SelectAll()
            MessageBox.Show("Image width must be greater than zero.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' Height and square size go through the same numeric check followed by the negative check
        ' as width.
        If Not IsNumeric(txtProductInfoHeight.Text) Then
            Me.tcMain.SelectTab("tpProducts")
            Me.tcProducts.SelectTab("tpProductInfo")
            txtProductInfoHeight.Focus()
            txtProductInfoHeight.SelectAll()
            MessageBox.Show("Image height must be a valid number.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If CInt(txtProductInfoHeight.Text) < 0 Then
            Me.tcMain.SelectTab("tpProducts")
            Me.tcProducts.SelectTab("tpProductInfo")
            txtProductInfoHeight.Focus()
            txtProductInfoHeight.SelectAll()
            MessageBox.Show("Image height must be greater than zero.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        If Not IsNumeric(txtProductInfoSquareSize.Text) Then
            Me.tcMain.SelectTab("tpProducts")
            Me.tcProducts.SelectTab("tpProductInfo")
            txtProductInfoSquareSize.Focus()
            txtProductInfoSquareSize.SelectAll()
            MessageBox.Show("Image square size must be a valid number.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If CInt(txtProductInfoSquareSize.Text) < 0 Then
            Me.tcMain.SelectTab("tpProducts")
            Me.tcProducts.SelectTab("tpProductInfo")
            txtProductInfoSquareSize.Focus()
            txtProductInfoSquareSize.SelectAll()
            MessageBox.Show("Image square size must be greater than zero.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If Not IsNumeric(txtProductInfoJPGQuality.Text) Then
            Me.tcMain.SelectTab("tpProducts")
            Me.tcProducts.SelectTab("tpProductInfo")
            txtProductInfoJPGQuality.Focus()
            txtProductInfoJPGQuality.SelectAll()
            MessageBox.Show("JPG Quality must be a valid number.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' Quality is accepted from 0 to 100 inclusive: 0 and 100 pass, while -1 and 101 fail.
        If CInt(txtProductInfoJPGQuality.Text) < 0 OrElse CInt(txtProductInfoJPGQuality.Text) > 100 Then
            Me.tcMain.SelectTab("tpProducts")
            Me.tcProducts.SelectTab("tpProductInfo")
            txtProductInfoJPGQuality.Focus()
            txtProductInfoJPGQuality.SelectAll()
            MessageBox.Show("JPG Quality must be between 0 and 100.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' The PIN is required and looked up only while postcode lookups are enabled. The text is
        ' trimmed for both the blank check and the uniqueness lookup.
        If cbEnablePostcodeLookups.Checked Then
            If String.IsNullOrEmpty(txtPostcodeLookupPIN.Text.Trim) Then
                Me.tcMain.SelectTab("tpCustomers")
                Me.tcCustomers.SelectTab("tpCustomersPostcode")
                txtPostcodeLookupPIN.Focus()
                txtPostcodeLookupPIN.SelectAll()
                MessageBox.Show("Postcode PIN cannot be blank.", "Blank PIN", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                ' Postcodes.PinIsUnique is called with the trimmed PIN and this machine's name. A
                ' False result blocks the save with the in-use message.
                If Not Postcodes.PinIsUnique(txtPostcodeLookupPIN.Text.Trim, My.Computer.Name, Nothing) Then
                    Me.tcMain.SelectTab("tpCustomers")
                    Me.tcCustomers.SelectTab("tpCustomersPostcode")
                    txtPostcodeLookupPIN.Focus()
                    txtPostcodeLookupPIN.SelectAll()
                    MessageBox.Show("This Postcode Lookup PIN is already in use by another computer.", "Postcode PIN in use", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            End If
        End If

        ' A printer name is required only while the receipt printer is enabled; with it disabled,
        ' an empty selection is accepted.
        If cbEnableReceiptPrinter.Checked And String.IsNullOrEmpty(cbReceiptPrinter.Text) Then
            Me.tcMain.SelectTab("tpEPOS")
            Me.tcEPOSOptions.SelectTab("tpEPOSOptionsReceiptPrinter")
            cbReceiptPrinter.Focus()
            MessageBox.Show("No receipt printer has been selected.", "EPOS Settings Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        'Check that each character code entered for receipt printing is below 256
        If txtTillCurrencySymbol.Text <> _OriginalEPOSReceiptCurrencyChar AndAlso Not String.IsNullOrEmpty(txtTillCurrencySymbol.Text) Then
            ' Split keeps empty pieces, so "65," yields "65" and "". The empty piece fails
            ' IsNumeric and is rejected.
            Dim charCodes() As String = txtTillCurrencySymbol.Text.Split(","c)
            For Each character As String In charCodes
                ' OrElse keeps CInt from running on a piece that is not numeric.
                If Not IsNumeric(character) OrElse CInt(character) > 255 Then
                    ' When the finance regional tab has been edited, focus goes to that tab's
                    ' receipt printer code box. Otherwise it goes to the till currency field on
                    ' the EPOS receipt printer page.
                    If _FinanceRegionTabEdited Then
                        Me.tcMain.SelectTab("tpFinance")
                        Me.tcFinance.SelectTab("tpFinanceRegionalSettings")
                        txtFinanceRegionReceiptPrinterCode.Focus()
                        txtFinanceRegionReceiptPrinterCode.SelectAll()
                    Else
                        Me.tcMain.SelectTab("tpEPOS")
                        Me.tcEPOSOptions.SelectTab("tpEPOSOptionsReceiptPrinter")
                        txtTillCurrencySymbol.Focus()
                        txtTillCurrencySymbol.SelectAll()
                    End If

                    MessageBox.Show("Character code must be less than 256.", "Receipt Printer Currency Symbol Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            Next
        End If

        'Check that part of the purchases options has been set
        If String.IsNullOrEmpty(ddlPurchasesDefaultPurchaseTypeID.Text) Then
            Me.tcMain.SelectTab("tpPurchasing")
            Me.tcPurchases.SelectTab("tpPurchasesTypes")
            ddlPurchasesDefaultPurchaseTypeID.Focus()
            MessageBox.Show("No default Purchase Type has been selected.", "Purchase Types Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' Host address and API key are required only while the payment service is enabled, and
        ' neither is trimmed. Account and terminal id are not checked.
        If cbFinanceEnablePaymentSense.Checked Then
            If String.IsNullOrEmpty(txtFinancePaymentSenseHostAddress.Text) Then
                Me.tcMain.SelectTab("tpFinance")
                Me.tcFinance.SelectTab("tpPaymentSense")
                txtFinancePaymentSenseHostAddress.Focus()
                MessageBox.Show("No Host Address has been entered.", "Finance - Payment Sense Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            If String.IsNullOrEmpty(txtFinancePaymentSenseAPIKey.Text) Then
                Me.tcMain.SelectTab("tpFinance")
                Me.tcFinance.SelectTab("tpPaymentSense")
                txtFinancePaymentSenseAPIKey.Focus()
                MessageBox.Show("No API Key has been entered.", "Finance - Payment Sense Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Each Config write comes before its baseline update. If a write throws, that baseline keeps
    ''' its old value and the setting still reads as changed. The error is shown and not rethrown.
    ''' </summary>
    Private Sub CommitGeneralData()
        Try
            Config.UpdatesEnabled = cbGeneralUpdatesEnabled.Checked
            _OriginalGeneralUpdatesEnabled = cbGeneralUpdatesEnabled.Checked
            Config.SysSrvTaskSchedulerEnabled = cbCALDARIAEnableTaskScheduler.Checked
            _OriginalGeneralTaskShedulerEnabled = cbCALDARIAEnableTaskScheduler.Checked
            Exit Sub
        Catch ex As Exception
            MessageBox.Show("Could not save changes to general options." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, "Save Error", MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the enabled flag, root path and Outlook flag into their baseline fields through
    ''' Invoke. The worker tasks then write those baseline fields, not the controls, to
    ''' configuration.
    ''' </summary>
    Private Sub CommitDocumentManagementData()
        Try
            Invoke(Sub()   'Set these ones in the UI thread to stop any object access errors
                       _OriginalDocumentManagementEnabled = cbDocumentManagementEnabled.Checked
                   End Sub)
            ' The backslash is appended to the text box itself before the path is captured, so the
            ' box and the saved root path both end with one. "D:\Docs" becomes "D:\Docs\", while
            ' "D:\Docs\" is left as it is.
            If Not txtDocumentPath.Text.EndsWith("\") Then txtDocumentPath.Text &= "\"

            Invoke(Sub() _OriginalDocumentManagementRootPath = txtDocumentPath.Text)
            Invoke(Sub() _OriginalDocumentManagementEnableOutlook = cbDocumentEnableOutlook.Checked)

            ' The three writes run concurrently, with no order among them. WaitAll blocks this
            ' thread until all have finished, and an exception from any task is raised from
            ' WaitAll into the Catch.
            Dim Tasks As New List(Of Task)
            Tasks.Add(Task.Run(Sub() Config.SetConfigValue("DOCUMENT_MANAGEMENT_ENABLED", _OriginalDocumentManagementEnabled, Nothing)))
            Tasks.Add(Task.Run(Sub() Config.SetConfigValue("DOCUMENT_MANAGEMENT_ROOT_PATH", _OriginalDocumentManagementRootPath, Nothing)))
            Tasks.Add(Task.Run(Sub() Config.DocumentManagementOutlookEnabled = _OriginalDocumentManagementEnableOutlook))
            Task.WaitAll(Tasks.ToArray)
            Exit Sub
        Catch ex As Exception
            MessageBox.Show("Could not save changes to document management options." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, "Save Error", MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the finance settings. When the payment service is being switched on, it first makes
    ''' sure a "Cashback" account exists. It then resets the nine regional and payment baselines
    ''' from the controls through Invoke and writes them to Config.Finance in parallel. Any failure
    ''' is shown and not rethrown.
    ''' </summary>
    Private Sub CommitFinanceData()
        Try
            'Check if need to create a cashback account
            If _OriginalFinancePaymentSenseEnabled <> cbFinanceEnablePaymentSense.Checked And cbFinanceEnablePaymentSense.Checked Then
                ' The lookup is by the description "Cashback". When such an account exists,
                ' nothing is added and CashBackAccountId is not changed here.
                If Not Payments.Accounts.Exists("Cashback", Nothing) Then
                    ' Adds an active system account with a zero opening balance, and stores the id
                    ' returned by Add as the configured cashback account id. This id is a
                    ' different setting from the cashback destination account written below.
                    Config.Finance.CashBackAccountId = Payments.Accounts.Add(New PaymentAccount() With {
                                                                             .Description = "Cashback",
                                                                             .Active = True,
                                                                             .OpeningBalance = 0,
                                                                             .AccountType = PaymentAccount.AccountTypes.System
                                                                             }, Nothing).PaymentAccountId
                End If
            End If

            ' These Invoke calls run one after another before any task starts. Each task therefore
            ' reads a baseline that already holds the new control value.
            Invoke(Sub() _OriginalFinanceRegionCountryId = ddlFinanceRegionalCountries.SelectedValue)
            Invoke(Sub() _OriginalFinanceRegionCurrencySymbol = txtFinanceRegionCurrencySymbol.Text)
            Invoke(Sub() _OriginalFinanceRegionTaxName = txtFinanceRegionTaxName.Text)
            Invoke(Sub() _OriginalFinanceRegionISO4217Code = txtFinanceRegionISO4217Code.Text)
            Invoke(Sub() _OriginalFinancePaymentSenseAPIKey = txtFinancePaymentSenseAPIKey.Text)
            Invoke(Sub() _OriginalFinancePaymentSenseHostAddress = txtFinancePaymentSenseHostAddress.Text)
            Invoke(Sub() _OriginalFinancePaymentSenseAccount = ddlFinancePaymentSenseAccount.SelectedValue)
            Invoke(Sub() _OriginalFinancePaymentSenseEnabled = cbFinanceEnablePaymentSense.Checked)
            Invoke(Sub() _OriginalFinancePaymentSenseTerminalId = ddlPaymentSenseTerminalId.Text)

            ' The nine Config.Finance writes are independent and run concurrently. WaitAll waits
            ' for all of them, so the method returns only once every write has finished or one has
            ' failed into the Catch.
            Dim Tasks As New List(Of Task)
            Tasks.Add(Task.Run(Sub() Config.Finance.RegionCountryId = _OriginalFinanceRegionCountryId))
            Tasks.Add(Task.Run(Sub() Config.Finance.RegionCurrencySymbol = _OriginalFinanceRegionCurrencySymbol))
            Tasks.Add(Task.Run(Sub() Config.Finance.RegionCurrencyTaxName = _OriginalFinanceRegionTaxName))
            Tasks.Add(Task.Run(Sub() Config.Finance.RegionISO4217Code = _OriginalFinanceRegionISO4217Code))
            Tasks.Add(Task.Run(Sub() Config.Finance.PaymentSenseAPIKey = _OriginalFinancePaymentSenseAPIKey))
            Tasks.Add(Task.Run(Sub() Config.Finance.PaymentSenseHostAddress = _OriginalFinancePaymentSenseHostAddress))
            Tasks.Add(Task.Run(Sub() Config.Finance.PaymentSenseCashBackDestinationAccount = _OriginalFinancePaymentSenseAccount))
            Tasks.Add(Task.Run(Sub() Config.Finance.PaymentSenseEnabled = _OriginalFinancePaymentSenseEnabled))
            Tasks.Add(Task.Run(Sub() Config.Finance.PaymentSenseTerminalId = _OriginalFinancePaymentSenseTerminalId))
            Task.WaitAll(Tasks.ToArray)

        Catch ex As Exception
            MessageBox.Show("Could not save changes to finance options." & ControlChars.NewLine & ControlChars.NewLine & ex.Message, "Save Error", MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
        End Try
    End Sub
End Class
