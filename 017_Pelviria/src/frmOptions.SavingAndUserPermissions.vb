' Saves the customer, purchasing, order, email and product option groups from this form's
' controls, gates the option tabs by the current user's permissions, and enables or disables
' dependent controls as checkboxes change. The customer, SMTP and product commits first copy
' control values into the form's _Original fields through Invoke, then write those fields to
' configuration on thread-pool tasks and block on Task.WaitAll until every write finishes. The
' purchasing and order commits read the controls directly and write only values that differ from
' the stored originals. Every commit catches its own exceptions and shows an error box instead of
' rethrowing.
Imports System.Data.Entity.Core
Imports IXTETOR
Imports IXTETOR.db
Imports Config = IXTETOR.Config
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "UI"

    ''' <summary>
    ''' Each value is copied into an _Original field through Invoke before any task starts, so the
    ''' background tasks only read plain fields and never touch controls off the UI thread. Invoke
    ''' blocks until its lambda has run, so every field is set before the next step.
    ''' </summary>
    Private Sub CommitCustomerData()
        Try
            Invoke(Sub() _OriginalCustomerURLPrefix = txtCustomersURLPrefix.Text.Trim())
            Invoke(Sub() _OriginalCustomerURLSuffix = txtCustomersURLSuffix.Text.Trim())
            Invoke(Sub() _OriginalCustomerDefaultType = ddlDefaultCustomerType.SelectedValue)
            Invoke(Sub() _OriginalCustomerPostcodeLookupEnabled = cbEnablePostcodeLookups.Checked)
            Invoke(Sub() _OriginalCustomerPostcodePIN = txtPostcodeLookupPIN.Text.Trim())

            ' With lookups switched on, this computer must already have a record under its machine
            ' name; if it has none, the user is told and the method returns before any
            ' configuration value is written.
            If _OriginalCustomerPostcodeLookupEnabled Then
                If IXTETOR.Computers.Computer(My.Computer.Name, Nothing) Is Nothing Then
                    Invoke(Sub()
                               MessageBox.Show("Before you can enable Postcode Lookups, you need to setup payment routing for this computer.

Tools > Options > Finance > Payment Routing",
                                                       "Payment Routing Needed", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                           End Sub)
                    Return
                End If
            End If

            ' The writes run concurrently on the thread pool, so no order between them is
            ' guaranteed and none may rely on another having finished.
            Dim _updateTasks As New List(Of Task)

            _updateTasks.Add(Task.Run(Sub() IXTETOR.Config.SetConfigValue("CUSTOMER_URL_PREFIX", _OriginalCustomerURLPrefix, True, Nothing)))
            _updateTasks.Add(Task.Run(Sub() IXTETOR.Config.SetConfigValue("CUSTOMER_URL_SUFFIX", _OriginalCustomerURLSuffix, True, Nothing)))

            _updateTasks.Add(Task.Run(Sub() IXTETOR.Config.SetConfigValue("SYS_DB_CT_DEFAULT_TYPE", CStr(_OriginalCustomerDefaultType), True, Nothing)))
            ' CStr turns the Boolean into "True" or "False" for storage.
            _updateTasks.Add(Task.Run(Sub() IXTETOR.Config.SetConfigValue("CUSTOMER_POSTCODE_LOOKUPS_ENABLED", CStr(_OriginalCustomerPostcodeLookupEnabled), True, Nothing)))
            ' The PIN is stored only while lookups are enabled, so turning lookups off leaves any
            ' saved PIN as it was.
            If _OriginalCustomerPostcodeLookupEnabled Then
                _updateTasks.Add(Task.Run(Sub() IXTETOR.Postcodes.UpdatePIN(My.Computer.Name, _OriginalCustomerPostcodePIN, Nothing)))
            End If

            ' If any task throws, WaitAll raises an AggregateException, so the message shown below
            ' is that wrapper's general text rather than the inner error's.
            Task.WaitAll(_updateTasks.ToArray)
        Catch ex As Exception
            MessageBox.Show("Could not save changes to customer options.

" & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    ''' <summary>
    ''' Unlike the customer and SMTP commits, this reads controls directly without Invoke, and it
    ''' writes nothing when neither the purchase-type rows nor the default type have changed.
    ''' </summary>
    Private Sub CommitPurchasingData()
        Try

            If HasPurchaseTypesDataChanged() Then
                ' Only added, edited or deleted rows are passed, taken from the grid's DataTable;
                ' the list is then reloaded so the grid, the dropdown and the stored default all
                ' match what is now in the database.
                Purchases.Types.Update(dtPurchaseTypes.GetChanges(), Nothing)
                RefreshSettingsPurchaseTypes()
            End If

            If ddlPurchasesDefaultPurchaseTypeID.SelectedValue <> _OriginalPurchaseDefaultPurchaseTypeID Then
                ' The stored original is updated after the write so that a later commit with the
                ' same selection does not save it again.
                Config.PurchasesDefaultPurchaseTypeID = CInt(ddlPurchasesDefaultPurchaseTypeID.SelectedValue)
                _OriginalPurchaseDefaultPurchaseTypeID = ddlPurchasesDefaultPurchaseTypeID.SelectedValue
            End If
        Catch ex As Exception
            MessageBox.Show("Could not save changes to purchasing options.

" & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' The grid edits a DataTable copy of the list, while the dropdown binds to the list itself, so
    ''' grid edits reach the dropdown only after this method runs again. Any failure here is
    ''' reported as a load error rather than thrown.
    ''' </summary>
    Private Sub RefreshSettingsPurchaseTypes()
        Try
            PurchaseTypes = Purchases.Types.List(Nothing)
            dtPurchaseTypes = PurchaseTypes.ToDataTable
            ' Columns come from the designer rather than being generated, so each is mapped to a
            ' property by position: column 0 to the ID and column 1 to the description.
            dgvPurchaseTypes.AutoGenerateColumns = False
            dgvPurchaseTypes.DataSource = dtPurchaseTypes

            ' PropName takes the member name from the lambda, so a renamed property changes the
            ' binding along with it instead of leaving a stale string.
            dgvPurchaseTypes.Columns(0).DataPropertyName = PropName(Function() PurchaseTypes(0).PurchaseTypeId)
            dgvPurchaseTypes.Columns(1).DataPropertyName = PropName(Function() PurchaseTypes(0).Description)

            ddlPurchasesDefaultPurchaseTypeID.DataSource = PurchaseTypes
            ddlPurchasesDefaultPurchaseTypeID.ValueMember = "PurchaseTypeId"
            ddlPurchasesDefaultPurchaseTypeID.DisplayMember = "Description"
            ' Read the saved default first; it is the value the dropdown tries to select below.
            _OriginalPurchaseDefaultPurchaseTypeID = Config.PurchasesDefaultPurchaseTypeID

            Try
                ' The query yields the saved ID only when a loaded type has it, and FirstOrDefault
                ' otherwise gives the default of the ID type. If assigning the value throws, the
                ' inner catch falls back to the first entry.
                ddlPurchasesDefaultPurchaseTypeID.SelectedValue = (From pt As db.PurchaseType In PurchaseTypes Where pt.PurchaseTypeId = _OriginalPurchaseDefaultPurchaseTypeID Select pt.PurchaseTypeId).FirstOrDefault
                ' Re-read from the dropdown so the original matches what is actually shown, and
                ' CommitPurchasingData sees no change until the user picks another type.
                _OriginalPurchaseDefaultPurchaseTypeID = ddlPurchasesDefaultPurchaseTypeID.SelectedValue
            Catch ex As Exception
                ' With an empty list, index 0 is out of range and throws again; that exception
                ' reaches the outer catch and shows the load error.
                ddlPurchasesDefaultPurchaseTypeID.SelectedIndex = 0
            End Try

        Catch ex As Exception
            MessageBox.Show("Could not load purchase types.

" & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CommitOrdersData()
        Try
            ' Each setting is written only when it differs from the value loaded for this form.
            If cbShowSerialNumberColumn.Checked <> _OriginalOrdersSerialNumberColumnVisible Then
                Config.Orders.UpdateSerialNumberColumnVisible(cbShowSerialNumberColumn.Checked, Nothing)
            End If

            ' The text is compared untrimmed, so adding or removing only spaces still counts as a
            ' change and is saved as typed.
            If txtSerialNumberColumnName.Text <> _OriginalOrdersSerialNumberColumnDescription Then
                Config.Orders.UpdateSerialNumberColumnName(txtSerialNumberColumnName.Text, Nothing)
            End If


            If cbOrdersPrintSerialNumbers.Checked <> _OriginalOrdersPrintSpareField Then
                Config.OrderPrintSpareField = cbOrdersPrintSerialNumbers.Checked
                _OriginalOrdersPrintSpareField = cbOrdersPrintSerialNumbers.Checked
            End If

        Catch ex As Exception
            MessageBox.Show("Could not save changes to order type options.

" & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    ''' <summary>
    ''' All five SMTP values are written on every commit, changed or not.
    ''' </summary>
    Private Sub CommitSMTPData()
        Try
            Invoke(Sub() _OriginalSMTPServer = txtSMTPServer.Text.Trim())
            Invoke(Sub() _OriginalSMTPUsername = txtSMTPUsername.Text.Trim())
            ' The password is the one value not trimmed, so leading or trailing spaces are kept as
            ' part of it.
            Invoke(Sub() _OriginalSMTPPassword = txtSMTPPassword.Text)
            ' The checkbox state is saved even when it is cleared and the username and password
            ' boxes are disabled; their contents are still saved as they stand.
            Invoke(Sub() _OriginalSMTPAuthentication = cbSMTPAuthentication.Checked)
            Invoke(Sub() _OriginalSMTPSender = txtSMTPSender.Text.Trim())

            Dim _updateTasks As New List(Of Task)

            _updateTasks.Add(Task.Run(Sub() Config.SetConfigValue("SMTP_SERVER_NAME", CObj(_OriginalSMTPServer), Nothing)))
            _updateTasks.Add(Task.Run(Sub() Config.SetConfigValue("SMTP_USERNAME", CObj(_OriginalSMTPUsername), Nothing)))
            _updateTasks.Add(Task.Run(Sub() Config.SetConfigValue("SMTP_PASSWORD", CObj(_OriginalSMTPPassword), Nothing)))
            _updateTasks.Add(Task.Run(Sub() Config.SetConfigValue("SMTP_AUTHENTICATION", CObj(_OriginalSMTPAuthentication), Nothing)))
            _updateTasks.Add(Task.Run(Sub() Config.SetConfigValue("EMAIL_SENDER_DATABOT", CObj(_OriginalSMTPSender), Nothing)))


            Task.WaitAll(_updateTasks.ToArray)

        Catch ex As Exception
            MessageBox.Show("Could not save changes to email notification options.

" & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub CommitProducts()
        Try

            ' The stored mode is one more than the dropdown position: index 0 saves 1 and index 2
            ' saves 3, while no selection (index -1) saves 0.
            Invoke(Sub() _OriginalProductsStockControlMode = cbStockControlMode.SelectedIndex + 1)

            Invoke(Sub() _OriginalProductInfoResize = cbProductInfoResizeImages.Checked)
            ' ToWin32 packs the panel colour into a Win32 RGB integer with red in the low byte, so
            ' pure red becomes 255 and pure blue becomes 16711680.
            Invoke(Sub() _OriginalProductInfoResizeBGColour = ColorTranslator.ToWin32(pnProductInfoBGColour.BackColor))
            Invoke(Sub() _OriginalProductInfoResizeMakeSquare = rbProductInfoResizeSquare.Checked)
            Invoke(Sub() _OriginalProductInfoResizeHeight = rbResizeHeight.Checked)
            ' The size and quality boxes are copied as raw text with no checks here; the fields
            ' they are assigned to decide how that text is converted.
            Invoke(Sub() _OriginalProductInfoResizeHeightSize = txtProductInfoHeight.Text)
            Invoke(Sub() _OriginalProductInfoResizeWidth = rbResizeWidth.Checked)
            Invoke(Sub() _OriginalProductInfoResizeWidthSize = txtProductInfoWidth.Text)
            Invoke(Sub() _OriginalProductInfoResizeSquareSize = txtProductInfoSquareSize.Text)
            Invoke(Sub() _OriginalProductInfoResizeJPGCompression = txtProductInfoJPGQuality.Text)
            Invoke(Sub() _OriginalProductInfoResizeSaveJPG = cbProductInfosaveJPG.Checked)

            Invoke(Sub() _OriginalDiscountPointsEnabled = cbLoyaltyPointsEnabled.Checked)
            Invoke(Sub() _OriginalDiscountPointsEarnValue = txtLoyaltyPointsRedeemValue.Text)
            Invoke(Sub() _OriginalDiscountPointsExpiryDays = txtLoyaltyPointsExpiryDays.Text)
            Invoke(Sub() _OriginalDiscountPointsPerPoundValue = txtLoyaltyPointsEarnValue.Text)


            Dim _updateTasks As New List(Of Task)

            ' Each Config property is set on its own thread-pool task, so these setters run
            ' concurrently in no set order.
            _updateTasks.Add(Task.Run(Sub() Config.Products.StockControlMode = _OriginalProductsStockControlMode))

            _updateTasks.Add(Task.Run(Sub() Config.Products.InfoImageResize = _OriginalProductInfoResize))
            _updateTasks.Add(Task.Run(Sub() Config.Products.InfoImageResizeBGColour = _OriginalProductInfoResizeBGColour))
            _updateTasks.Add(Task.Run(Sub() Config.Products.InfoImageResizeMakeSquare = _OriginalProductInfoResizeMakeSquare))
            _updateTasks.Add(Task.Run(Sub() Config.Products.InfoImageResizeHeight = _OriginalProductInfoResizeHeight))
            _updateTasks.Add(Task.Run(Sub() Config.Products.InfoImageResizeHeightSize = _OriginalProductInfoResizeHeightSize))
            _updateTasks.Add(Task.Run(Sub() Config.Products.InfoImageResizeWidth = _OriginalProductInfoResizeWidth))
            _updateTasks.Add(Task.Run(Sub() Config.Products.InfoImageResizeWidthSize = _OriginalProductInfoResizeWidthSize))
            _updateTasks.Add(Task.Run(Sub() Config.Products.InfoImageResizeSquareSize = _OriginalProductInfoResizeSquareSize))
            _updateTasks.Add(Task.Run(Sub() Config.Products.InfoImageResizeJpgCompression = _OriginalProductInfoResizeJPGCompression))
            _updateTasks.Add(Task.Run(Sub() Config.Products.InfoImageResizeSaveJpg = _OriginalProductInfoResizeSaveJPG))


            _updateTasks.Add(Task.Run(Sub() Config.DiscountLoyaltyPointsEnabled = _OriginalDiscountPointsEnabled))
            _updateTasks.Add(Task.Run(Sub() Config.DiscountLoyaltyPointsEarnValue = _OriginalDiscountPointsEarnValue))
            _updateTasks.Add(Task.Run(Sub() Config.DiscountLoyaltyPointsExpiryDays = _OriginalDiscountPointsExpiryDays))
            _updateTasks.Add(Task.Run(Sub() Config.DiscountLoyaltyPointsPerPoundValue = _OriginalDiscountPointsPerPoundValue))

            Task.WaitAll(_updateTasks.ToArray)

        Catch ex As Exception
            MessageBox.Show("Could not save changes to product options.

" & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Helpers"


    ''' <summary>
    ''' Each tab page is enabled only when the current user holds the matching permission. A
    ''' disabled page is still shown, but its child controls cannot be used. The pairings are fixed
    ''' here; for example, the reports permission governs the quotes and invoices tab.
    ''' </summary>
    Private Sub ApplyUserPermissions()

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_EMAIL") Then
            Me.tpEmail.Enabled = True
        Else
            Me.tpEmail.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_EPOS") Then
            Me.tpEPOS.Enabled = True
        Else
            Me.tpEPOS.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_REPORTS") Then
            Me.tpQuotesInvoices.Enabled = True
        Else
            Me.tpQuotesInvoices.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_PRODUCTS") Then
            Me.tpProducts.Enabled = True
        Else
            Me.tpProducts.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_TERMS") Then
            Me.tpPaymentTerms.Enabled = True
        Else
            Me.tpPaymentTerms.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_PURCHASING") Then
            Me.tpPurchasing.Enabled = True
        Else
            Me.tpPurchasing.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_ORDER_TYPES") Then
            Me.tpOrderTypes.Enabled = True
        Else
            Me.tpOrderTypes.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_ORDER_STATUS") Then
            Me.tpOrderStatuses.Enabled = True
        Else
            Me.tpOrderStatuses.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_DEFAULT_MARGINS") Then
            Me.tpDefaultMargins.Enabled = True
        Else
            Me.tpDefaultMargins.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_CUSTOMERS") Then
            Me.tpCustomers.Enabled = True
        Else
            Me.tpCustomers.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_FINANCE") Then
            Me.tpFinance.Enabled = True
        Else
            Me.tpFinance.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_GENERAL") Then
            Me.tpGeneral.Enabled = True
        Else
            Me.tpGeneral.Enabled = False
        End If

        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_OPTIONS_DOCUMENT_MANAGEMENT") Then
            Me.tpDocumentManagement.Enabled = True
        Else
            Me.tpDocumentManagement.Enabled = False
        End If

    End Sub

#End Region

#Region "UI Events"

    ''' <summary>
    ''' The username and password boxes and their labels follow the checkbox, but their text is kept
    ''' while they are disabled.
    ''' </summary>
    Private Sub cbSMTPAuthentication_CheckedChanged(sender As Object, e As EventArgs) _
        Handles cbSMTPAuthentication.CheckedChanged
        If cbSMTPAuthentication.Checked Then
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
    ''' The panel is chosen by the exact displayed text, so any other text leaves the visible panel
    ''' unchanged.
    ''' </summary>
    Private Sub cbStockControlMode_SelectedValueChanged(sender As Object, e As EventArgs) _
        Handles cbStockControlMode.SelectedValueChanged

        If cbStockControlMode.Text = "Manual" Then
            ' Bringing the chosen panel to the front and filling the area lets it cover the other
            ' mode panels; the panels that were shown before stay docked behind it.
            pnStockControlModeManual.BringToFront()
            pnStockControlModeManual.Dock = DockStyle.Fill
        End If
        If cbStockControlMode.Text = "Semi-automatic" Then
            pnStockControlModeSemi.BringToFront()
            pnStockControlModeSemi.Dock = DockStyle.Fill
        End If
        If cbStockControlMode.Text = "Automatic" Then
            pnStockControlModeAuto.BringToFront()
            pnStockControlModeAuto.Dock = DockStyle.Fill
        End If

    End Sub

    Private Sub cbEnableReceiptPrinter_CheckedChanged(sender As Object, e As EventArgs) _
        Handles cbEnableReceiptPrinter.CheckedChanged
        ' Turning the printer on enables every receipt control, but the currency symbol and region
        ' receipt code are enabled only when the ESC/POS driver is already selected.
        If cbEnableReceiptPrinter.Checked Then
            btnReceiptText.Enabled = True
            cbReceiptPrintMultipleLines.Enabled = True
            cbReceiptPrinter.Enabled = True

            txtTillOpenString.Enabled = True
            txtPrinterColumns.Enabled = True
            If rbPOSPrintDriverTypeESCPOS.Checked Then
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

    Private Sub cbEnablePoleDisplay_CheckedChanged(sender As Object, e As EventArgs) _
        Handles cbEnablePoleDisplay.CheckedChanged
        ' The COM port, display size, text and command boxes, and the test buttons are usable only
        ' while the pole display is enabled; their values stay as they are while disabled.
        If cbEnablePoleDisplay.Checked Then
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
