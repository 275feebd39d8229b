' Validates the options form's inputs and saves the general, document-management and finance
' settings, keeping each saved value in an _Original field so the form can tell later whether
' anything has changed. IsValidData works through the sections one after another and returns False
' at the first failed check. Before it shows the error it switches to the owning tab and focuses
' the control at fault. HasFinanceDataChanged compares the finance controls with their originals,
' and CommitFinanceData resets those originals after a successful save. The document-management
' and finance commits read control values through Invoke, write them on parallel tasks, wait for
' all of them, and report a failure in a message box instead of rethrowing.
Imports System.Data.SqlClient
Imports System.IO.Ports
Imports System.Drawing.Printing
Imports Pelviria.Classes
Imports System.Windows.Controls
Imports System.Net.Mail
Imports Pelviria.PaymentSense.Common
Imports Pelviria.PaymentSense

Partial Public Class OptionsForm
    Inherits DpiAwareForm

    ''' <summary>
    ''' Returns True if the payment-terms helper, the credit-control helper or any of the nine
    ''' finance fields differs from its stored original. Because the conditions are joined with Or
    ''' rather than OrElse, both helper calls and every comparison run even after one is already
    ''' True. Text is compared exactly, so an original tax name of "VAT" against a box holding "VAT
    ''' " counts as a change.
    ''' </summary>
    Private Function HasFinanceDataChanged() As Boolean
        If HasPaymentTermsDatachanged() Or
           HasFinanceCreditControlDataChanged() Or
           _OriginalFinancePaymentSenseAPIKey <> txtFinancePaymentSenseAPIKey.Text Or
           Not _OriginalFinancePaymentSenseAccount = ddlFinancePaymentSenseAccount.SelectedValue Or
           _OriginalFinancePaymentSenseHostAddress <> txtFinancePaymentSenseHostAddress.Text Or
           _OriginalFinancePaymentSenseTerminalId <> ddlPaymentSenseTerminalId.Text Or
           Not _OriginalFinancePaymentSenseEnabled = cbFinanceEnablePaymentSense.Checked Or
           Not _OriginalFinanceRegionCountryId = ddlFinanceRegionalCountries.SelectedValue Or
           _OriginalFinanceRegionCurrencySymbol <> txtFinanceRegionCurrencySymbol.Text Or
           _OriginalFinanceRegionTaxName <> txtFinanceRegionTaxName.Text Or
           _OriginalFinanceRegionISO4217Code <> txtFinanceRegionISO4217Code.Text Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns True only when every check passes. The first failed check, or a No answer to a
    ''' warning prompt, returns False at once, so later sections are not checked in that run.
    ''' </summary>
    Private Function IsValidData() As Boolean
        ' Ends any cell edit still in progress in the purchase-types grid, so a half-typed value
        ' is committed before the rest of the form is checked.
        dgvPurchaseTypes.EndEdit()

        '-----------------------------------------------------------------
        '-----------------------------------------------------------------
        '------ G E N E R A L
        If txtSMTPServer.Text.Trim = "" Then
            ' The server value is trimmed before the empty test, so a box holding only spaces is
            ' rejected as blank.
            MessageBox.Show("Please enter a value for Outgoing mail server (SMTP)." & vbCrLf &
                "The default value is localhost", "Outgoing mail server (SMTP)", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' A username is required only when SMTP authentication is ticked. With authentication off,
        ' an empty username passes.
        If cbSMTPAuthentication.Checked AndAlso txtSMTPUsername.Text.Trim = "" Then
            MessageBox.Show("Please enter a value for the username", "Username", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' As with the server, a sender address made only of whitespace counts as empty.
        If txtSMTPSender.Text.Trim = "" Then
            MessageBox.Show("Please enter a value for Sender email address." & vbCrLf &
                "The default value is databot@mailhost.example", "Sender email address", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' Document Management
        If cbDocumentManagementEnabled.Checked And String.IsNullOrEmpty(txtDocumentPath.Text) Then
            ' The path is not trimmed, so a path of spaces passes this check. Only the inner
            ' general tab control is switched here; tcMain is left on whichever tab is showing.
            tcGeneral.SelectTab("tpDocumentManagement")
            MessageBox.Show("You must specify a path if document management enabled.", "Document Management Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        '-----------------------------------------------------------------
        '-----------------------------------------------------------------
        '------ P R O D U C T S
        ' P R O D U C T   I N F O
        If Not IsNumeric(txtProductInfoWidth.Text) Then
            ' IsNumeric accepts decimals such as "12.6", so a fractional value passes this check
            ' and reaches the CInt conversion below.
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpProductInfo")
            txtProductInfoWidth.Focus()
            txtProductInfoWidth.SelectAll()
            MessageBox.Show("Image width must be a valid number.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' Only negative values are rejected. CInt rounds before comparing, so "-0.4" becomes 0 and
        ' passes, while "12.6" is stored in the comparison as 13.
        If CInt(txtProductInfoWidth.Text) < 0 Then
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpProductInfo")
            txtProductInfoWidth.Focus()
            txtProductInfoWidth.SelectAll()
            MessageBox.Show("Image width must be greater than zero.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        If Not IsNumeric(txtProductInfoHeight.Text) Then
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpProductInfo")
            txtProductInfoHeight.Focus()
            txtProductInfoHeight.SelectAll()
            MessageBox.Show("Image height must be a valid number.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        If CInt(txtProductInfoHeight.Text) < 0 Then
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpProductInfo")
            txtProductInfoHeight.Focus()
            txtProductInfoHeight.SelectAll()
            MessageBox.Show("Image height must be greater than zero.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' Square size goes through the same numeric and non-negative checks as width and height,
        ' because each of the three may become the active resize dimension.
        If Not IsNumeric(txtProductInfoSquareSize.Text) Then
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpProductInfo")
            txtProductInfoSquareSize.Focus()
            txtProductInfoSquareSize.SelectAll()
            MessageBox.Show("Image square size must be a valid number.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        If CInt(txtProductInfoSquareSize.Text) < 0 Then
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpProductInfo")
            txtProductInfoSquareSize.Focus()
            txtProductInfoSquareSize.SelectAll()
            MessageBox.Show("Image square size must be greater than zero.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        If Not IsNumeric(txtProductInfoJPGQuality.Text) Then
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpProductInfo")
            txtProductInfoJPGQuality.Focus()
            txtProductInfoJPGQuality.SelectAll()
            MessageBox.Show("JPG Quality must be a valid number.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' The accepted range is 0 to 100 inclusive, so 100 passes and 101 fails. Because of
        ' OrElse, the second CInt call runs only when the value is not below 0.
        If CInt(txtProductInfoJPGQuality.Text) < 0 OrElse CInt(txtProductInfoJPGQuality.Text) > 100 Then
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpProductInfo")
            txtProductInfoJPGQuality.Focus()
            txtProductInfoJPGQuality.SelectAll()
            MessageBox.Show("JPG Quality must be between 0 and 100.", "Product Info Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' This is a confirmation, not an error. Answering No aborts the save, and Yes lets
        ' validation carry on to the later sections.
        If cbProductInfoResizeImages.Checked = False Then
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpProductInfo")
            cbProductInfoResizeImages.Focus()

            If MessageBox.Show("You have chosen not to resize images that you store in Pelviria." & vbCrLf & vbCrLf &
                               "This can use a large amount of storage space in your database which will lead to larger backup files, and will also mean your images will take longer to load via the internet if you upload them to your website." & vbCrLf & vbCrLf &
                               "Are you sure you want to NOT resize images?", "Resize Images", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Return False
        End If

        If cbProductInfoResizeImages.Checked = True Then
            ' Each radio-button check is tested on its own, and only the dimension belonging to
            ' the selected mode is compared with 1024. Values up to and including 1024 pass
            ' without a prompt; for example, height mode with a height of 1025 asks for
            ' confirmation. A Yes answer continues with the next check.
            If rbResizeHeight.Checked AndAlso CInt(txtProductInfoHeight.Text) > 1024 Then
                tcMain.SelectTab("tpProducts")
                tcProducts.SelectTab("tpProductInfo")
                txtProductInfoHeight.Focus()
                txtProductInfoHeight.SelectAll()

                If MessageBox.Show("You have chosen to resize your images so that their height will be " & txtProductInfoHeight.Text & " pixels high." & vbCrLf & vbCrLf &
                                   "We recommend a maximum height of 1024 pixels in order to reduce the size of your database and to make your images faster to download if you upload them to your website. " & vbCrLf & vbCrLf &
                                   "Are you sure you want to resize images to this height?", "Resize Images", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Return False
            End If

            If rbResizeWidth.Checked AndAlso CInt(txtProductInfoWidth.Text) > 1024 Then
                tcMain.SelectTab("tpProducts")
                tcProducts.SelectTab("tpProductInfo")
                txtProductInfoWidth.Focus()
                txtProductInfoWidth.SelectAll()

                If MessageBox.Show("You have chosen to resize your images so that their width will be " & txtProductInfoWidth.Text & " pixels width." & vbCrLf & vbCrLf &
                                   "We recommend a maximum width of 1024 pixels in order to reduce the size of your database and to make your images faster to download if you upload them to your website. " & vbCrLf & vbCrLf &
                                   "Are you sure you want to resize images to this width?", "Resize Images", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Return False
            End If

            ' In square mode the single size applies to both width and height, so one threshold
            ' test covers both.
            If rbProductInfoResizeSquare.Checked AndAlso CInt(txtProductInfoSquareSize.Text) > 1024 Then
                tcMain.SelectTab("tpProducts")
                tcProducts.SelectTab("tpProductInfo")
                txtProductInfoSquareSize.Focus()
                txtProductInfoSquareSize.SelectAll()

                If MessageBox.Show("You have chosen to resize your images so that their width and height will be " & txtProductInfoSquareSize.Text & " pixels." & vbCrLf & vbCrLf &
                                   "We recommend a maximum size of 1024 pixels in order to reduce the size of your database and to make your images faster to download if you upload them to your website. " & vbCrLf & vbCrLf &
                                   "Are you sure you want to resize images to this size?", "Resize Images", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Return False
            End If
        End If

        ' This warning runs whether or not resizing is on. A quality of 80 triggers the prompt, 75
        ' does not, and values of 100 or below have already passed the range check above.
        If CInt(txtProductInfoJPGQuality.Text) > 75 Then
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpProductInfo")
            txtProductInfoJPGQuality.Focus()
            txtProductInfoJPGQuality.SelectAll()

            If MessageBox.Show("You have chosen an image quality of greater than 75%." & vbCrLf & vbCrLf &
                               "This can use a large amount of storage space in your database which will lead to larger backup files, and will also mean your images will take longer to load via the internet if you upload them to your website." & vbCrLf & vbCrLf &
                               "For the best performance, we recommend a quality setting of 75% or lower." & vbCrLf & vbCrLf &
                                   "Are you sure you want to use this quality setting?", "Image Quality", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then Return False
        End If

        'L O Y A L T Y   P O I N T S
        If Not IsNumeric(txtLoyaltyPointsExpiryDays.Text) Then
            ' ElseIf means CInt runs only after IsNumeric has passed. The accepted range is 1 to
            ' 9999 inclusive, so 0 fails the lower bound and 10000 fails the upper one.
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpLoyaltyPoints")
            txtLoyaltyPointsExpiryDays.Focus()
            txtLoyaltyPointsExpiryDays.SelectAll()
            MessageBox.Show("Loyalty Points expiry days be a valid number.", "Loyalty Points Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        ElseIf CInt(txtLoyaltyPointsExpiryDays.Text) < 1 Then
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpLoyaltyPoints")
            txtLoyaltyPointsExpiryDays.Focus()
            txtLoyaltyPointsExpiryDays.SelectAll()
            MessageBox.Show("Loyalty Points expiry days must be greater than zero.", "Loyalty Points Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        ElseIf CInt(txtLoyaltyPointsExpiryDays.Text) > 9999 Then
            tcMain.SelectTab("tpProducts")
            tcProducts.SelectTab("tpLoyaltyPoints")
            txtLoyaltyPointsExpiryDays.Focus()
            txtLoyaltyPointsExpiryDays.SelectAll()
            MessageBox.Show("Loyalty Points expiry days must not be greater than 9999.", "Loyalty Points Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If


        '-----------------------------------------------------------------
        '-----------------------------------------------------------------
        ' C U S T O M E R S    O P T I O N S
        If cbEnablePostcodeLookups.Checked AndAlso String.IsNullOrEmpty(txtPostcodeLookupPIN.Text.Trim) Then
            ' The PIN is trimmed before the test, so a PIN made only of spaces is rejected when
            ' postcode lookups are enabled. With lookups off, any PIN is accepted.
            tcMain.SelectTab("tpCustomers")
            tcCustomers.SelectTab("tpCustomersPostcode")
            txtPostcodeLookupPIN.Focus()
            txtPostcodeLookupPIN.SelectAll()
            MessageBox.Show("Postcode PIN cannot be blank.", "Blank PIN", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        '-----------------------------------------------------------------
        '-----------------------------------------------------------------
        '------ E P O S
        If cbEnableReceiptPrinter.Checked And String.IsNullOrEmpty(cbReceiptPrinter.Text) Then
            ' The check uses the combo box's Text, so an empty text counts as no printer whatever
            ' the list contains.
            tcMain.SelectTab("tpEPOS")
            tcEPOSOptions.SelectTab("tpEPOSOptionsReceiptPrinter")
            cbReceiptPrinter.Focus()
            MessageBox.Show("No receipt printer has been selected.", "EPOS Settings Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' The symbol is validated only when it differs from the stored original and is not empty,
        ' so an unchanged or cleared value skips this check entirely.
        If txtTillCurrencySymbol.Text <> _OriginalEPOSReceiptCurrencyChar AndAlso Not String.IsNullOrEmpty(txtTillCurrencySymbol.Text) Then
            ' The value is a comma-separated list of character codes. For example, "27,116" splits
            ' into "27" and "116", and each code must be numeric and no greater than 255.
            Dim charCodes() As String = txtTillCurrencySymbol.Text.Split(","c)
            For Each charCode As String In charCodes
                ' OrElse keeps CInt from running on a non-numeric piece. A trailing comma, as in
                ' "27,", produces an empty second piece that IsNumeric rejects, and "27,300" fails
                ' because 300 is greater than 255.
                If Not IsNumeric(charCode) OrElse CInt(charCode) > 255 Then
                    ' When _FinanceRegionTabEdited is set, the user is taken to the finance
                    ' regional printer-code box instead of the EPOS currency box; the error
                    ' message is the same in both cases.
                    If _FinanceRegionTabEdited Then
                        tcMain.SelectTab("tpFinance")
                        tcFinance.SelectTab("tpFinanceRegionalSettings")
                        txtFinanceRegionReceiptPrinterCode.Focus()
                        txtFinanceRegionReceiptPrinterCode.SelectAll()
                    Else
                        tcMain.SelectTab("tpEPOS")
                        tcEPOSOptions.SelectTab("tpEPOSOptionsReceiptPrinter")
                        txtTillCurrencySymbol.Focus()
                        txtTillCurrencySymbol.SelectAll()
                    End If
                    MessageBox.Show("Character code must be less than 256.", "Receipt Printer Currency Symbol Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            Next
        End If
        '-----------------------------------------------------------------
        '-----------------------------------------------------------------
        'P U R C H A S E S
        If String.IsNullOrEmpty(ddlPurchasesDefaultPurchaseTypeID.Text) Then
            ' The default purchase type is checked through the drop-down's Text, so an empty
            ' display text fails even if a value is selected underneath.
            tcMain.SelectTab("tpPurchasing")
            tcPurchases.SelectTab("tpPurchasesTypes")
            ddlPurchasesDefaultPurchaseTypeID.Focus()
            MessageBox.Show("No default Purchase Type has been selected.", "Purchase Types Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        '-----------------------------------------------------------------
        '-----------------------------------------------------------------
        'F I N A N C E 
        If cbFinanceEnablePaymentSense.Checked AndAlso
            String.IsNullOrEmpty(txtFinancePaymentSenseHostAddress.Text) Then

            ' The host address and the API key below are required only while the payment
            ' integration is ticked. Neither value is trimmed, so whitespace alone passes both
            ' checks.
            tcMain.SelectTab("tpFinance")
            tcFinance.SelectTab("tpPaymentSense")
            txtFinancePaymentSenseHostAddress.Focus()
            MessageBox.Show("No Host Address has been entered.", "Finance - Payment Sense Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        If cbFinanceEnablePaymentSense.Checked AndAlso
            String.IsNullOrEmpty(txtFinancePaymentSenseAPIKey.Text) Then

            tcMain.SelectTab("tpFinance")
            tcFinance.SelectTab("tpPaymentSense")
            txtFinancePaymentSenseAPIKey.Focus()
            MessageBox.Show("No API Key has been entered.", "Finance - Payment Sense Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Each original is updated right after its own setting is written, so if the second write
    ''' throws, the first setting is still recorded as saved and the error is only shown, not
    ''' rethrown.
    ''' </summary>
    Private Sub CommitGeneralData()
        Try
            IXTETOR.Config.UpdatesEnabled = cbGeneralUpdatesEnabled.Checked
            _OriginalGeneralUpdatesEnabled = cbGeneralUpdatesEnabled.Checked

            IXTETOR.Config.SysSrvTaskSchedulerEnabled = cbCALDARIAEnableTaskScheduler.Checked
            _OriginalGeneralTaskShedulerEnabled = cbCALDARIAEnableTaskScheduler.Checked

        Catch ex As Exception
            MessageBox.Show("Could not save changes to general options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the document-management flag, root path and mail-client option, then records them as
    ''' the new originals. Any exception, including one from the parallel writes, ends up in the
    ''' single Catch below.
    ''' </summary>
    Private Sub CommitDocumentManagementData()
        Try
            ' Controls are read and written through Invoke, so this can run off the UI thread.
            ' Invoke blocks until the delegate finishes, so each value is captured before the
            ' background writes below read it.
            Dim dmEnabled As Boolean
            Dim dmRootPath As String = Nothing
            Dim dmEnableOutlook As Boolean
            Me.Invoke(Sub()
                          dmEnabled = cbDocumentManagementEnabled.Checked
                      End Sub)

            Me.Invoke(Sub()
                          ' Ensures the stored root path ends with a backslash; for example,
                          ' "D:\Docs" becomes "D:\Docs\" in both the textbox and the saved value.
                          ' An empty path, allowed when document management is off, becomes "\".
                          If txtDocumentPath.Text.EndsWith("\") = False Then txtDocumentPath.Text &= "\"
                      End Sub)

            Me.Invoke(Sub()
                          dmRootPath = txtDocumentPath.Text
                      End Sub)

            Me.Invoke(Sub()
                          dmEnableOutlook = cbDocumentEnableOutlook.Checked
                      End Sub)

            ' The three writes run in parallel with no order between them. If any throws, WaitAll
            ' raises an AggregateException, which the Catch below reports. The originals are
            ' updated only after all writes return, so the form still sees those fields as changed.
            Task.WaitAll({
                Task.Run(Sub()
                             IXTETOR.Config.SetConfigValue("DOCUMENT_MANAGEMENT_ENABLED", dmEnabled, Nothing)
                         End Sub),
                Task.Run(Sub() _userSettings.DmsRootPath = dmRootPath),
                Task.Run(Sub()
                             IXTETOR.Config.DocumentManagementOutlookEnabled = dmEnableOutlook
                         End Sub)
            }.ToArray)

            ' These originals are set only after WaitAll returns without throwing, so after a
            ' failed write the form keeps treating all three values as unsaved.
            _OriginalDocumentManagementEnabled = dmEnabled
            _OriginalDocumentManagementRootPath = dmRootPath
            _OriginalDocumentManagementEnableOutlook = dmEnableOutlook

        Catch ex As Exception
            MessageBox.Show("Could not save changes to document management options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' On the first enable of the payment integration, creates a Cashback account if none exists
    ''' yet. It then captures the nine finance and regional values, writes them in parallel and,
    ''' once every write has succeeded, records them as the new originals.
    ''' </summary>
    Private Sub CommitFinanceData()
        Try
            ' The = operators group left to right before And, giving ((original = checked) =
            ' False) And checked. With an original of False and a ticked box this is (False =
            ' False) And True, which is True; in every other combination it is False, so the block
            ' runs only when the option is being switched on.
            If _OriginalFinancePaymentSenseEnabled = cbFinanceEnablePaymentSense.Checked = False And
                cbFinanceEnablePaymentSense.Checked Then

                ' Check if the Cashback account exists, if not add it
                If IXTETOR.Payments.Accounts.Exists("Cashback", Nothing) = False Then
                    ' The account is created only when no account named "Cashback" exists. It is
                    ' active, starts from an opening balance of 0 and has the System type.
                    Dim CashBackAccount = IXTETOR.Payments.Accounts.Add(New IXTETOR.db.PaymentAccount With {
                        .Description = "Cashback",
                        .Active = True,
                        .OpeningBalance = 0,
                    .AccountType = IXTETOR.db.PaymentAccount.AccountTypes.System}, Nothing)

                    ' The cashback account id in configuration is set only when the account is
                    ' created here; an existing Cashback account leaves the configured id
                    ' unchanged.
                    IXTETOR.Config.Finance.CashBackAccountId = CashBackAccount.PaymentAccountId
                End If

            End If

            ' Every control value is captured into a local on the UI thread first. The tasks
            ' below then read only those locals, never the controls. The originals are updated
            ' only after all writes return.
            Dim regionCountryId As Integer
            Dim regionCurrencySymbol As String = Nothing
            Dim regionTaxName As String = Nothing
            Dim regionISO4217Code As String = Nothing
            Dim paymentSenseAPIKey As String = Nothing
            Dim paymentSenseHostAddress As String = Nothing
            Dim paymentSenseAccount As Integer
            Dim paymentSenseEnabled As Boolean
            Dim paymentSenseTerminalId As String = Nothing
            ' SelectedValue is converted to Integer on assignment, so a drop-down with nothing
            ' selected gives Nothing, which converts to 0.
            Invoke(Sub() regionCountryId = ddlFinanceRegionalCountries.SelectedValue)
            Invoke(Sub() regionCurrencySymbol = txtFinanceRegionCurrencySymbol.Text)
            Invoke(Sub() regionTaxName = txtFinanceRegionTaxName.Text)
            Invoke(Sub() regionISO4217Code = txtFinanceRegionISO4217Code.Text)
            Invoke(Sub() paymentSenseAPIKey = txtFinancePaymentSenseAPIKey.Text)
            Invoke(Sub() paymentSenseHostAddress = txtFinancePaymentSenseHostAddress.Text)
            Invoke(Sub() paymentSenseAccount = ddlFinancePaymentSenseAccount.SelectedValue)
            Invoke(Sub() paymentSenseEnabled = cbFinanceEnablePaymentSense.Checked)
            Invoke(Sub() paymentSenseTerminalId = ddlPaymentSenseTerminalId.Text)

            ' The nine configuration writes run in parallel with no order between them. If any
            ' write throws, WaitAll raises an AggregateException, and the originals below stay
            ' untouched.
            Task.WaitAll({
                        Task.Run(Sub() IXTETOR.Config.Finance.RegionCountryId = regionCountryId),
                        Task.Run(Sub() IXTETOR.Config.Finance.RegionCurrencySymbol = regionCurrencySymbol),
                        Task.Run(Sub() IXTETOR.Config.Finance.RegionCurrencyTaxName = regionTaxName),
                        Task.Run(Sub() IXTETOR.Config.Finance.RegionISO4217Code = regionISO4217Code),
                        Task.Run(Sub() IXTETOR.Config.Finance.PaymentSenseAPIKey = paymentSenseAPIKey),
                        Task.Run(Sub() IXTETOR.Config.Finance.PaymentSenseHostAddress = paymentSenseHostAddress),
                        Task.Run(Sub() IXTETOR.Config.Finance.PaymentSenseCashBackDestinationAccount = paymentSenseAccount),
                        Task.Run(Sub() IXTETOR.Config.Finance.PaymentSenseEnabled = paymentSenseEnabled),
                        Task.Run(Sub() IXTETOR.Config.Finance.PaymentSenseTerminalId = paymentSenseTerminalId)}.ToArray)

            ' Storing the written values here makes the nine field comparisons in
            ' HasFinanceDataChanged report no change until the user edits again. The payment-terms
            ' and credit-control comparisons are not reset by this method.
            _OriginalFinanceRegionCountryId = regionCountryId
            _OriginalFinanceRegionCurrencySymbol = regionCurrencySymbol
            _OriginalFinanceRegionTaxName = regionTaxName
            _OriginalFinanceRegionISO4217Code = regionISO4217Code
            _OriginalFinancePaymentSenseAPIKey = paymentSenseAPIKey
            _OriginalFinancePaymentSenseHostAddress = paymentSenseHostAddress
            _OriginalFinancePaymentSenseAccount = paymentSenseAccount
            _OriginalFinancePaymentSenseEnabled = paymentSenseEnabled
            _OriginalFinancePaymentSenseTerminalId = paymentSenseTerminalId
        Catch ex As Exception
            ' Failures are only shown to the user, not rethrown, so the caller gets no signal that
            ' the finance settings were not saved.
            MessageBox.Show("Could not save changes to finance options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
