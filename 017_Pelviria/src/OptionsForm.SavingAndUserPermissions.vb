' Saves the options form's edits back to the configuration store, reloads the purchase types,
' enables tabs by user permission and switches dependent controls on or off. The customer, SMTP
' and product commits first copy control values into the _Original fields. Invoke runs each of
' these reads on the form's UI thread. They then start one Task.Run per setting and block in
' Task.WaitAll until every write has finished. The purchasing and orders commits run on the
' calling thread and write only values that differ from their _Original snapshot. Each commit
' catches its own exceptions and shows them in a message box, so the caller never sees them.
Imports System.Threading

Partial Public Class OptionsForm
    Inherits Pelviria.Classes.DpiAwareForm

#Region " Changes Commit Functions "

    ''' <summary>
    ''' The snapshot of all five customer fields is taken before the payment routing check, and all
    ''' writes come after it, so a failed check writes nothing to configuration.
    ''' </summary>
    Private Sub CommitCustomerData()
        Try
            Invoke(Sub() _OriginalCustomerURLPrefix = txtCustomersURLPrefix.Text.Trim())
            Invoke(Sub() _OriginalCustomerURLSuffix = txtCustomersURLSuffix.Text.Trim())
            Invoke(Sub() _OriginalCustomerDefaultType = CType(ddlDefaultCustomerType.SelectedValue, Integer))
            Invoke(Sub() _OriginalCustomerPostcodeLookupEnabled = cbEnablePostcodeLookups.Checked)
            Invoke(Sub() _OriginalCustomerPostcodePIN = txtPostcodeLookupPIN.Text.Trim())

            ' Postcode lookups need a payment routing record for this machine, found by computer
            ' name. When the lookup returns Nothing, the user is warned and the method returns
            ' before any config value is saved.
            If _OriginalCustomerPostcodeLookupEnabled Then
                If IXTETOR.Computers.Computer(My.Computer.Name, Nothing) Is Nothing Then
                    Invoke(Sub() MessageBox.Show("Before you can enable Postcode Lookups, you need to setup payment routing for this computer." & vbCrLf & vbCrLf & "Tools > Options > Finance > Payment Routing", "Payment Routing Needed", MessageBoxButtons.OK, MessageBoxIcon.Warning))
                    Exit Sub
                End If
            End If

            ' Each setting is written on its own thread pool task, so the writes run in no fixed
            ' order. One failing write does not stop the others.
            Dim Tasks As New List(Of Task)
            Tasks.Add(Task.Run(Sub() IXTETOR.Config.SetConfigValue("CUSTOMER_URL_PREFIX", _OriginalCustomerURLPrefix, True, Nothing)))
            Tasks.Add(Task.Run(Sub() IXTETOR.Config.SetConfigValue("CUSTOMER_URL_SUFFIX", _OriginalCustomerURLSuffix, True, Nothing)))
            ' The default customer type is stored as text. For example, type 3 is saved as "3".
            Tasks.Add(Task.Run(Sub() IXTETOR.Config.SetConfigValue("SYS_DB_CT_DEFAULT_TYPE", CStr(_OriginalCustomerDefaultType), True, Nothing)))
            Tasks.Add(Task.Run(Sub() IXTETOR.Config.SetConfigValue("CUSTOMER_POSTCODE_LOOKUPS_ENABLED", CStr(_OriginalCustomerPostcodeLookupEnabled), True, Nothing)))
            ' The PIN is written only while lookups are enabled, so turning lookups off leaves the
            ' stored PIN value untouched.
            If _OriginalCustomerPostcodeLookupEnabled Then Tasks.Add(Task.Run(Sub() IXTETOR.Config.SetConfigValue("CUSTOMER_POSTCODE_LOOKUPS_PIN", _OriginalCustomerPostcodePIN)))

            ' If any task threw, WaitAll raises an AggregateException that wraps the task errors,
            ' and the Catch below handles it.
            Task.WaitAll(Tasks.ToArray)
        Catch ex As Exception
            MessageBox.Show("Could not save changes to customer options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Only sections whose values differ from the loaded state are written, one after another on
    ''' the calling thread, reading the controls directly.
    ''' </summary>
    Private Sub CommitPurchasingData()
        Try
            'If changes made to purchase types data, commit them to db...
            If HasPurchaseTypesDataChanged() = True Then
                'commit changes...
                IXTETOR.Purchases.Types.Update(dtPurchaseTypes.GetChanges, Nothing)
                ' The reload rebuilds the grid table and the combo from the stored list, then
                ' reselects the stored default and resets _OriginalPurchaseDefaultPurchaseTypeID.
                ' The default-type comparison below therefore reads the combo as the reload left
                ' it.
                RefreshSettingsPurchaseTypes()
            End If

            'Default Purchase Type ID...
            If ddlPurchasesDefaultPurchaseTypeID.SelectedValue <> _OriginalPurchaseDefaultPurchaseTypeID Then
                ' SelectedValue is an Object, so the comparison above is made late-bound against
                ' the Integer snapshot.
                IXTETOR.Config.PurchasesDefaultPurchaseTypeID = CType(ddlPurchasesDefaultPurchaseTypeID.SelectedValue, Integer)
                ' Updating the snapshot after the write means a second commit with no new edits
                ' saves nothing.
                _OriginalPurchaseDefaultPurchaseTypeID = CType(ddlPurchasesDefaultPurchaseTypeID.SelectedValue, Integer)
            End If

            'Auto-Purchases Enabled setting...
            If cbAutoPurchaseProducts.Checked <> _OriginalPurchaseAutoPurchaseEnabled Then
                IXTETOR.Config.PurchasesAutoPurchaseEnabled = cbAutoPurchaseProducts.Checked
                ' Same pattern as the default type: write the new value, then record it as the new
                ' baseline.
                _OriginalPurchaseAutoPurchaseEnabled = cbAutoPurchaseProducts.Checked
            End If
        Catch ex As Exception
            MessageBox.Show("Could not save changes to purchasing options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the purchase types, binds them to the grid and the default-type combo, and re-reads
    ''' the stored default so the combo and the snapshot start in agreement.
    ''' </summary>
    Private Sub RefreshSettingsPurchaseTypes()
        Try
            PurchaseTypes = IXTETOR.Purchases.Types.List(Nothing)

            ' The list is converted to a DataTable so grid edits are tracked as row changes, which
            ' CommitPurchasingData later sends through GetChanges.
            dtPurchaseTypes = ToDataTable(Of IXTETOR.db.PurchaseType)(PurchaseTypes)

            ' With auto-generation off, only the designer's columns appear. The index-based
            ' mappings below rely on the designer column order: id, description, code, VAT flag.
            dgvPurchaseTypes.AutoGenerateColumns = False
            dgvPurchaseTypes.DataSource = dtPurchaseTypes
            dgvPurchaseTypes.Columns(0).DataPropertyName = "PurchaseTypeId"
            dgvPurchaseTypes.Columns(1).DataPropertyName = "Description"
            dgvPurchaseTypes.Columns(2).DataPropertyName = "PurchaseTypeCode"
            dgvPurchaseTypes.Columns(3).DataPropertyName = "IsVatable"

            ' Populate Default for New Orders Combo Box...
            ddlPurchasesDefaultPurchaseTypeID.DataSource = PurchaseTypes
            ' ValueMember makes SelectedValue the purchase type id, which is the value compared
            ' and stored by CommitPurchasingData.
            ddlPurchasesDefaultPurchaseTypeID.ValueMember = "PurchaseTypeId"
            ddlPurchasesDefaultPurchaseTypeID.DisplayMember = "Description"

            ' The stored default is read before the selection is made, so the snapshot reflects
            ' configuration rather than whatever the combo held.
            _OriginalPurchaseDefaultPurchaseTypeID = IXTETOR.Config.PurchasesDefaultPurchaseTypeID

            Try
                ' FirstOrDefault returns the stored id when a type with that id exists, otherwise
                ' 0. For example, stored 5 with types 1, 5, 7 selects 5, while stored 9 gives 0.
                ddlPurchasesDefaultPurchaseTypeID.SelectedValue = PurchaseTypes.Where(Function(pt) pt.PurchaseTypeId = _OriginalPurchaseDefaultPurchaseTypeID).Select(Function(pt) pt.PurchaseTypeId).FirstOrDefault()
                ' The snapshot is taken from the combo after selection. The inner Catch falls back
                ' to the first item only if these two lines throw.
                _OriginalPurchaseDefaultPurchaseTypeID = CType(ddlPurchasesDefaultPurchaseTypeID.SelectedValue, Integer)
            Catch ex As Exception
                'default to select 1st element in list.
                ddlPurchasesDefaultPurchaseTypeID.SelectedIndex = 0
            End Try
        Catch ex As Exception
            ' Any failure while listing or binding is reported here and leaves the grid and combo
            ' as they were before the failing step.
            MessageBox.Show("Could not load purchase types." & vbCrLf & vbCrLf & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Each order option is written only when it differs from its snapshot. This method does not
    ''' update the _OriginalOrders fields after writing.
    ''' </summary>
    Private Sub CommitOrdersData()
        Try
            ' Serial Number Column Visible...
            If cbShowSerialNumberColumn.Checked <> _OriginalOrdersSerialNumberColumnVisible Then IXTETOR.Config.Orders.UpdateSerialNumberColumnVisible(cbShowSerialNumberColumn.Checked, Nothing)
            ' The column name is compared and saved as typed, without trimming, so a trailing
            ' space counts as a change.
            If txtSerialNumberColumnName.Text <> _OriginalOrdersSerialNumberColumnDescription Then IXTETOR.Config.Orders.UpdateSerialNumberColumnName(txtSerialNumberColumnName.Text, Nothing)
        Catch ex As Exception
            MessageBox.Show("Could not save changes to order type options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' All seven SMTP fields are read into the snapshot before any write starts.
    ''' </summary>
    Private Sub CommitSMTPData()
        Try
            Invoke(Sub() _OriginalSMTPServer = txtSMTPServer.Text.Trim())
            ' A blank or non-numeric port makes this cast throw. The Catch reports it, and no SMTP
            ' value is written, although the server field above has already been updated.
            Invoke(Sub() _OriginalSMTPPort = CType(txtSMTPPort.Text.Trim(), Integer))
            Invoke(Sub() _OriginalSMTPSTARTTLS = cbSMTPSTARTTLS.Checked)
            Invoke(Sub() _OriginalSMTPUsername = txtSMTPUsername.Text.Trim())
            ' The password is kept exactly as typed. Unlike the other text fields it is not
            ' trimmed, so surrounding spaces are saved.
            Invoke(Sub() _OriginalSMTPPassword = txtSMTPPassword.Text)
            Invoke(Sub() _OriginalSMTPAuthentication = cbSMTPAuthentication.Checked)
            Invoke(Sub() _OriginalSMTPSender = txtSMTPSender.Text.Trim())

            ' The port and the two flags are passed as their Integer and Boolean values, not
            ' converted to text first. The seven writes run concurrently.
            Task.WaitAll(New List(Of Task) From {Task.Run(Sub() IXTETOR.Config.SetConfigValue("SMTP_SERVER_NAME", _OriginalSMTPServer)),
                                 Task.Run(Sub() IXTETOR.Config.SetConfigValue("SMTP_PORT", _OriginalSMTPPort)),
                                 Task.Run(Sub() IXTETOR.Config.SetConfigValue("SMTP_STARTTLS", _OriginalSMTPSTARTTLS)),
                                 Task.Run(Sub() IXTETOR.Config.SetConfigValue("SMTP_USERNAME", _OriginalSMTPUsername)),
                                 Task.Run(Sub() IXTETOR.Config.SetConfigValue("SMTP_PASSWORD", _OriginalSMTPPassword)),
                                 Task.Run(Sub() IXTETOR.Config.SetConfigValue("SMTP_AUTHENTICATION", _OriginalSMTPAuthentication)),
                                 Task.Run(Sub() IXTETOR.Config.SetConfigValue("EMAIL_SENDER_DATABOT", _OriginalSMTPSender))}.ToArray)
        Catch ex As Exception
            MessageBox.Show("Could not save changes to email notification options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Gathers image resize, loyalty point, assembly and pricing options, then writes all eighteen
    ''' settings in parallel. The writes start only after every read and cast has succeeded.
    ''' </summary>
    Private Sub CommitProducts()
        Try
            ' Download Image Resize...
            Invoke(Sub() _OriginalProductInfoResize = cbProductInfoResizeImages.Checked)
            ' ToWin32 packs the colour as a COLORREF integer, 0x00BBGGRR. For example, pure red
            ' (255, 0, 0) is stored as 255 and pure blue as 16711680.
            Invoke(Sub() _OriginalProductInfoResizeBGColour = ColorTranslator.ToWin32(pnProductInfoBGColour.BackColor)) ' Background Colour.
            Invoke(Sub() _OriginalProductInfoHtmlUseInlineStyles = cbProductInfoUseInlineHtmlStyles.Checked) ' Inline HTML Styles in descriptions.
            Invoke(Sub() _OriginalProductInfoResizeHeight = rbResizeHeight.Checked)
            ' These size and quality fields are parsed with CType, so empty or non-numeric text
            ' throws here before any product setting is saved.
            Invoke(Sub() _OriginalProductInfoResizeHeightSize = CType(txtProductInfoHeight.Text, Integer))
            Invoke(Sub() _OriginalProductInfoResizeWidth = rbResizeWidth.Checked)
            Invoke(Sub() _OriginalProductInfoResizeWidthSize = CType(txtProductInfoWidth.Text, Integer))
            Invoke(Sub() _OriginalProductInfoResizeMakeSquare = rbProductInfoResizeSquare.Checked)
            Invoke(Sub() _OriginalProductInfoResizeSquareSize = CType(txtProductInfoSquareSize.Text, Integer))
            Invoke(Sub() _OriginalProductInfoResizeJPGCompression = CType(txtProductInfoJPGQuality.Text, Integer))

            ' Loyalty Points...
            Invoke(Sub() _OriginalDiscountPointsEnabled = cbLoyaltyPointsEnabled.Checked)
            ' Pairings as they stand: the EarnValue snapshot reads txtLoyaltyPointsRedeemValue,
            ' and the PerPoundValue snapshot reads txtLoyaltyPointsEarnValue. Keep them aligned
            ' when changing either side.
            Invoke(Sub() _OriginalDiscountPointsEarnValue = CType(txtLoyaltyPointsRedeemValue.Text, Decimal))
            Invoke(Sub() _OriginalDiscountPointsExpiryDays = CType(txtLoyaltyPointsExpiryDays.Text, Integer))
            Invoke(Sub() _OriginalDiscountPointsPerPoundValue = CType(txtLoyaltyPointsEarnValue.Text, Decimal))

            ' Assemblies...
            Invoke(Sub() _OriginalProductsAssembliesEnabled = cbAssembliesEnabled.Checked)
            Invoke(Sub() _OriginalProductsAssembliesVersionsUseSameSellPrice = cbAssembliesAllVersionsUseSameSellPrice.Checked)

            ' Product Advanced...
            Invoke(Sub() _OriginalProductsAdvancedDoNotChangeSellPrice = cbProductsCostPriceAffectsSellPrice.Checked)
            Invoke(Sub() _OriginalProductsAssembliesAutoCalcCostPrice = cbAssembliesUseCalculatedCostPrice.Checked)

            ' Each property assignment runs on its own task, so there is no ordering between them,
            ' and one failure does not roll back the others.
            Task.WaitAll(New List(Of Task) From {Task.Run(Sub() IXTETOR.Config.Products.InfoImageResize = _OriginalProductInfoResize),
                                 Task.Run(Sub() IXTETOR.Config.Products.InfoImageResizeBGColour = _OriginalProductInfoResizeBGColour),
                                 Task.Run(Sub() IXTETOR.Config.Products.ProductInfoHtmlUseInlineStyles = _OriginalProductInfoHtmlUseInlineStyles),
                                 Task.Run(Sub() IXTETOR.Config.Products.InfoImageResizeHeight = _OriginalProductInfoResizeHeight),
                                 Task.Run(Sub() IXTETOR.Config.Products.InfoImageResizeHeightSize = _OriginalProductInfoResizeHeightSize),
                                 Task.Run(Sub() IXTETOR.Config.Products.InfoImageResizeWidth = _OriginalProductInfoResizeWidth),
                                 Task.Run(Sub() IXTETOR.Config.Products.InfoImageResizeWidthSize = _OriginalProductInfoResizeWidthSize),
                                 Task.Run(Sub() IXTETOR.Config.Products.InfoImageResizeMakeSquare = _OriginalProductInfoResizeMakeSquare),
                                 Task.Run(Sub() IXTETOR.Config.Products.InfoImageResizeSquareSize = _OriginalProductInfoResizeSquareSize),
                                 Task.Run(Sub() IXTETOR.Config.Products.InfoImageResizeJpgCompression = _OriginalProductInfoResizeJPGCompression),
                                 Task.Run(Sub() IXTETOR.Config.DiscountLoyaltyPointsEnabled = _OriginalDiscountPointsEnabled),
                                 Task.Run(Sub() IXTETOR.Config.DiscountLoyaltyPointsEarnValue = _OriginalDiscountPointsEarnValue),
                                 Task.Run(Sub() IXTETOR.Config.DiscountLoyaltyPointsExpiryDays = _OriginalDiscountPointsExpiryDays),
                                 Task.Run(Sub() IXTETOR.Config.DiscountLoyaltyPointsPerPoundValue = _OriginalDiscountPointsPerPoundValue),
                                 Task.Run(Sub() IXTETOR.Config.Products.AssembliesEnabled = _OriginalProductsAssembliesEnabled),
                                 Task.Run(Sub() IXTETOR.Config.Products.AssembliesVersionsUseSameSellPrice = _OriginalProductsAssembliesVersionsUseSameSellPrice),
                                 Task.Run(Sub() IXTETOR.Config.Products.CostPriceChangesMargin = _OriginalProductsAdvancedDoNotChangeSellPrice),
                                 Task.Run(Sub() IXTETOR.Config.Products.AssembliesUseAutoCostPrice = _OriginalProductsAssembliesAutoCalcCostPrice)}.ToArray)
        Catch ex As Exception
            ' As in the other commits, a failure from a task arrives here as an
            ' AggregateException.
            MessageBox.Show("Could not save changes to product options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "User Permissions"

    ''' <summary>
    ''' Each of the thirteen option tabs is enabled exactly when the current user holds its
    ''' permission, with one IsGranted lookup per tab.
    ''' </summary>
    Private Sub ApplyUserPermissions()

        ' Debug.Print output only appears in builds where DEBUG is defined.
        Debug.Print("Applying Logged in User's View Permissions...")
        Debug.Print(String.Format("   - User: {0}", gCurrentUser.PelviriaUsername))

        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_EMAIL") = True Then tpEmail.Enabled = True Else tpEmail.Enabled = False
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_EPOS") = True Then tpEPOS.Enabled = True Else tpEPOS.Enabled = False
        ' The reports permission governs the quotes and invoices tab.
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_REPORTS") = True Then tpQuotesInvoices.Enabled = True Else tpQuotesInvoices.Enabled = False
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_PRODUCTS") = True Then tpProducts.Enabled = True Else tpProducts.Enabled = False
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_TERMS") = True Then tpPaymentTerms.Enabled = True Else tpPaymentTerms.Enabled = False
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_PURCHASING") = True Then tpPurchasing.Enabled = True Else tpPurchasing.Enabled = False
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_ORDER_TYPES") = True Then tpOrderTypes.Enabled = True Else tpOrderTypes.Enabled = False
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_ORDER_STATUS") = True Then tpOrderStatuses.Enabled = True Else tpOrderStatuses.Enabled = False
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_DEFAULT_MARGINS") = True Then tpDefaultMargins.Enabled = True Else tpDefaultMargins.Enabled = False
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_CUSTOMERS") = True Then tpCustomers.Enabled = True Else tpCustomers.Enabled = False
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_FINANCE") = True Then tpFinance.Enabled = True Else tpFinance.Enabled = False
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_GENERAL") = True Then tpGeneral.Enabled = True Else tpGeneral.Enabled = False
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_DOCUMENT_MANAGEMENT") = True Then tpDocumentManagement.Enabled = True Else tpDocumentManagement.Enabled = False

    End Sub

#End Region

#Region "Dependancy Checks"

    ''' <summary>
    ''' Disabling the credential boxes does not clear them. CommitSMTPData still reads and saves the
    ''' username and password whatever this box's state.
    ''' </summary>
    Private Sub cbSMTPAuthentication_CheckedChanged(sender As Object, e As EventArgs) Handles cbSMTPAuthentication.CheckedChanged
        If cbSMTPAuthentication.Checked = True Then
            lblSMTPUsername.Enabled = True
            lblSMTPPassword.Enabled = True
            txtSMTPUsername.Enabled = True
            txtSMTPPassword.Enabled = True
        Else
            lblSMTPUsername.Enabled = False
            lblSMTPPassword.Enabled = False
            txtSMTPUsername.Enabled = False
            txtSMTPPassword.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Turning the receipt printer on or off enables or disables every receipt-related control
    ''' together.
    ''' </summary>
    Private Sub cbEnableReceiptPrinter_CheckedChanged(sender As Object, e As EventArgs) Handles cbEnableReceiptPrinter.CheckedChanged
        If cbEnableReceiptPrinter.Checked = True Then
            btnReceiptText.Enabled = True
            cbReceiptPrintMultipleLines.Enabled = True
            cbReceiptPrinter.Enabled = True
            txtTillOpenString.Enabled = True
            txtPrinterColumns.Enabled = True
            ' The currency symbol and region receipt code are enabled only for the ESC/POS driver.
            ' With the Windows driver they keep whatever enabled state they already had, while the
            ' Else branch always disables them.
            If rbPOSPrintDriverTypeESCPOS.Checked = True Then
                txtTillCurrencySymbol.Enabled = True
                gbFinanceRegionReceiptCode.Enabled = True
            End If

            txtPOSPostPrintCommand.Enabled = True
            rbPOSPrintDriverTypeESCPOS.Enabled = True
            rbPOSPrintDriverTypeWindows.Enabled = True
            btnPOSPrintTestReceipt.Enabled = True
            cbPOSPrintLogoOnReceipts.Enabled = True
            btnPOSTestPostPrintCommand.Enabled = True
            btnPOSTestTillOpenCommand.Enabled = True
            cbPOSPrintPaymentSummaryOnReceipts.Enabled = True
            cbPOSPrintSKUOnReceipts.Enabled = True
        Else
            btnReceiptText.Enabled = False
            cbReceiptPrintMultipleLines.Enabled = False
            cbReceiptPrinter.Enabled = False
            txtTillOpenString.Enabled = False
            txtPrinterColumns.Enabled = False
            txtTillCurrencySymbol.Enabled = False
            gbFinanceRegionReceiptCode.Enabled = False
            txtPOSPostPrintCommand.Enabled = False
            rbPOSPrintDriverTypeESCPOS.Enabled = False
            rbPOSPrintDriverTypeWindows.Enabled = False
            btnPOSPrintTestReceipt.Enabled = False
            cbPOSPrintLogoOnReceipts.Enabled = False
            btnPOSTestPostPrintCommand.Enabled = False
            btnPOSTestTillOpenCommand.Enabled = False
            cbPOSPrintPaymentSummaryOnReceipts.Enabled = False
            cbPOSPrintSKUOnReceipts.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Every pole display setting and test button follows the enable checkbox.
    ''' </summary>
    Private Sub cbEnablePoleDisplay_CheckedChanged(sender As Object, e As EventArgs) Handles cbEnablePoleDisplay.CheckedChanged
        If cbEnablePoleDisplay.Checked = True Then
            nudComPort.Enabled = True
            txtIdlePoleText.Enabled = True
            nudPoleCharacters.Enabled = True
            nudPoleLines.Enabled = True
            txtPoleAmountDueText.Enabled = True
            txtPoleChangeText.Enabled = True
            txtPoleInitCommand.Enabled = True
            txtPoleTotalText.Enabled = True
            btnPoleSendInitCommand.Enabled = True
            btnPoleSendWelcomeMessage.Enabled = True
        Else
            nudComPort.Enabled = False
            txtIdlePoleText.Enabled = False
            nudPoleCharacters.Enabled = False
            nudPoleLines.Enabled = False
            txtPoleAmountDueText.Enabled = False
            txtPoleChangeText.Enabled = False
            txtPoleInitCommand.Enabled = False
            txtPoleTotalText.Enabled = False
            btnPoleSendInitCommand.Enabled = False
            btnPoleSendWelcomeMessage.Enabled = False
        End If
    End Sub

#End Region

End Class
