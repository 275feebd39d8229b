' Handles the events of the options form: it loads order status data into a grid and two
' drop-downs, enables or disables dependent controls as boxes and radio buttons change, opens
' modal sub-dialogues, and sends test output to the receipt printer, cash drawer and pole display.
' RefreshSettingsOrderStatuses fills dtOrderStatuses and the grid rows, and the default-status
' handler then rewrites that table and restyles those rows, so the refresh has to run first. The
' _Initialised flag is shared: until it is True, the default-status and country handlers do
' nothing and the form refuses to close. Country and currency-code edits set
' _FinanceRegionTabEdited to mark that tab as changed.
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "Options Dialogue"

    ''' <summary>
    ''' Reloads the status types and statuses, then binds them. The grid is bound to a DataTable
    ''' copy of the statuses, while ddlDefaultOrderStatus is bound to the list itself. If any step
    ''' throws, a message is shown and the later bindings in the block are not made.
    ''' </summary>
    Private Sub RefreshSettingsOrderStatuses()

        Try

            OrderStatusTypes = IXTETOR.Orders.Statuses.Types.List(Nothing)
            OrderStatuses = IXTETOR.Orders.Statuses.List(Nothing)
            dtOrderStatuses = ToDataTable(OrderStatuses)

            ' The combo column in the grid shows each type's Description and stores its
            ' OrderStatusTypeId, so the type cell of a status row shows the matching description.
            ddlOrderStatusTypes.DisplayMember = PropName(Function() OrderStatusTypes(0).Description)
            ddlOrderStatusTypes.ValueMember = PropName(Function() OrderStatusTypes(0).OrderStatusTypeId)
            ddlOrderStatusTypes.DataPropertyName = PropName(Function() OrderStatusTypes(0).OrderStatusTypeId)
            ddlOrderStatusTypes.DataSource = OrderStatusTypes

            ' Auto-generation is off, so columns 0 to 4 must already exist in this order (id,
            ' description, type id, system flag, default flag) for the index-based mapping below.
            dgvOrderStatuses.AutoGenerateColumns = False
            dgvOrderStatuses.DataSource = dtOrderStatuses

            dgvOrderStatuses.Columns(0).DataPropertyName = PropName(Function() OrderStatuses(0).OrderStatusId)
            dgvOrderStatuses.Columns(1).DataPropertyName = PropName(Function() OrderStatuses(0).Description)
            dgvOrderStatuses.Columns(2).DataPropertyName = PropName(Function() OrderStatuses(0).OrderStatusTypeId)
            dgvOrderStatuses.Columns(3).DataPropertyName = PropName(Function() OrderStatuses(0).System)
            dgvOrderStatuses.Columns(4).DataPropertyName = PropName(Function() OrderStatuses(0).DefaultType)

            ddlDefaultOrderStatus.DisplayMember = PropName(Function() OrderStatuses(0).Description)
            ddlDefaultOrderStatus.ValueMember = PropName(Function() OrderStatuses(0).OrderStatusId)
            ddlDefaultOrderStatus.DataSource = OrderStatuses
            ' Setting DataSource and SelectedValue raises SelectedValueChanged, which
            ' ddlDefaultOrderStatus_SelectedValueChanged ignores while _Initialised is False.
            ddlDefaultOrderStatus.SelectedValue = InitialDefaultOrderStatusTypeId()

            ' Records the default chosen at load. CInt turns a Nothing SelectedValue into 0.
            _OriginalOrderDefaultOrderStatus = CInt(ddlDefaultOrderStatus.SelectedValue)

        Catch ex As Exception

            MessageBox.Show("Could not load order status settings." & vbCrLf & vbCrLf & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the customer number dialogue modally. Forms shown with ShowDialog are not disposed
    ''' when they close, so Dispose is called once it returns.
    ''' </summary>
    Private Sub btnCustomerChangeNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCustomerChangeNumber.Click

        ' Ask the user if they want to change anything

        With New frmChangeCustomerNumber

            .CreateReason = frmChangeCustomerNumber.CreateReasons.fcrExisting

            .ShowDialog()

            .Dispose()

        End With


    End Sub

    ''' <summary>
    ''' Same modal pattern for the SKU number dialogue, with the fcrExisting reason.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Ask the user if they want to change anything

        With New frmChangeSKUNumber

            .CreateReason = frmChangeSKUNumber.CreateReasons.fcrExisting
            .ShowDialog()

            .Dispose()

        End With


    End Sub

    ''' <summary>
    ''' Same modal pattern for the order and quote number dialogue.
    ''' </summary>
    Private Sub btnOrderQuoteChangeNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOrderQuoteChangeNumber.Click

        ' Ask the user if they want to change anything

        With New frmChangeOrderQuoteNumber

            .CreateReason = frmChangeOrderQuoteNumber.CreateReasons.fcrExisting

            .ShowDialog()

            .Dispose()

        End With


    End Sub

    ''' <summary>
    ''' Same modal pattern for the purchase number dialogue.
    ''' </summary>
    Private Sub btnPurchasesChangeNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPurchasesChangeNumber.Click


        With New frmChangePurchaseNumber

            .CreateReason = frmChangePurchaseNumber.CreateReasons.fcrExisting

            .ShowDialog()

            .Dispose()

        End With


    End Sub

    ''' <summary>
    ''' Bolds the row whose id matches the configured shop sale type. RowPostPaint fires on every
    ''' repaint, so the font is only replaced when the row is not bold already.
    ''' </summary>
    Private Sub dgvOrderTypes_RowPostPaint1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvOrderTypes.RowPostPaint

        ' Skips rows whose id cell holds DBNull, such as a new row not yet given an id, before
        ' comparing it with the configured id.
        If dgvOrderTypes.Rows(e.RowIndex).Cells("OrderTypeIdDataGridViewTextBoxColumn").Value IsNot DBNull.Value Then

            If dgvOrderTypes.Rows(e.RowIndex).Cells("OrderTypeIdDataGridViewTextBoxColumn").Value = IXTETOR.Config.Orders.ShopSaleTypeId Then
                ' It is the default shop sale type then

                Dim defaultStyle As DataGridViewCellStyle = dgvOrderTypes.DefaultCellStyle
                If dgvOrderTypes.Rows(e.RowIndex).DefaultCellStyle.Font Is Nothing OrElse Not dgvOrderTypes.Rows(e.RowIndex).DefaultCellStyle.Font.Bold Then
                    Dim newFont As New Font(defaultStyle.Font.FontFamily, defaultStyle.Font.Size, FontStyle.Bold)

                    dgvOrderTypes.Rows(e.RowIndex).DefaultCellStyle.Font = newFont
                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Blocks deleting an order type in two cases. The default shop sale type is checked first, so
    ''' no reference count lookup is made for it. After that, any type whose ReferenceCount is not
    ''' zero is refused. For example, a type used by three orders returns 3 and the delete is
    ''' cancelled.
    ''' </summary>
    Private Sub dgvOrderTypes_UserDeletingRow1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvOrderTypes.UserDeletingRow

        If e.Row.Cells("OrderTypeIdDataGridViewTextBoxColumn").Value = IXTETOR.Config.Orders.ShopSaleTypeId Then
            ' Can't delete the default order type
            MessageBox.Show("You cannot delete this order type as it is the default order type for new sales raised via the POS or Orders & Quotes screen." & vbCrLf &
                            vbCrLf &
                            "However you can rename this order type if you wish.", "Cannot Delete Default Order Type", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Cancelling the event keeps the row in the grid.
            e.Cancel = True
            Exit Sub
        End If

        If IXTETOR.Orders.Types.ReferenceCount(CInt(e.Row.Cells("OrderTypeIdDataGridViewTextBoxColumn").Value), Nothing) <> 0 Then
            ' Can't delete the ones with a certain amount of usage
            MessageBox.Show("You cannot delete this order type as it is has been used for orders or quotes in Pelviria." & vbCrLf &
                            vbCrLf &
                            "Order types can only be deleted if they haven't been used.", "Cannot Delete Order Type", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Invalidate only queues a repaint, so the customer type rows are redrawn after the new
    ''' default is chosen.
    ''' </summary>
    Private Sub ddlDefaultCustomerType_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlDefaultCustomerType.SelectedValueChanged

        ' Refresh the data presented by the data grid now
        dgvCustomerTypes.Invalidate()

    End Sub

    ''' <summary>
    ''' Also hooked to cbOrdersPrintSerialNumbers, so whichever box changes, the dependent controls
    ''' follow cbShowSerialNumberColumn.
    ''' </summary>
    Private Sub cbShowSerialNumberColumn_CheckedChanged(sender As Object, e As EventArgs) Handles cbShowSerialNumberColumn.CheckedChanged, cbOrdersPrintSerialNumbers.CheckedChanged

        txtSerialNumberColumnName.Enabled = cbShowSerialNumberColumn.Checked
        cbOrdersPrintSerialNumbers.Enabled = cbShowSerialNumberColumn.Checked
        lblOrdersSerialNumberCol.Enabled = cbShowSerialNumberColumn.Checked

        ' Hiding the serial column also clears the print option, so it cannot stay checked while
        ' disabled.
        If Not cbShowSerialNumberColumn.Checked Then
            cbOrdersPrintSerialNumbers.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Edit and delete are enabled only while at least one routing entry is selected.
    ''' </summary>
    Private Sub lvPaymentRouting_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvPaymentRouting.SelectedIndexChanged

        If lvPaymentRouting.SelectedItems.Count > 0 Then
            btnDeletePaymentRouting.Enabled = True
            btnEditPaymentRouting.Enabled = True
        Else
            btnDeletePaymentRouting.Enabled = False
            btnEditPaymentRouting.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Shades alternate rows by index. Row 0 counts as even, so rows 0, 2, 4 get the grey value and
    ''' rows 1, 3, 5 are white.
    ''' </summary>
    Private Sub RecolourPaymentRoutingListView()

        For Each itm As ListViewItem In lvPaymentRouting.Items

            If itm.Index Mod 2 = 0 Then
                ' It's an even row

                itm.BackColor = Color.FromArgb(0, 230, 230, 230)

            Else
                ' Odd Row

                itm.BackColor = Color.White

            End If

        Next

    End Sub

    ''' <summary>
    ''' The username label and PIN box are usable only while lookups are enabled.
    ''' </summary>
    Private Sub cbEnablePostcodeLookups_CheckedChanged(sender As Object, e As EventArgs) Handles cbEnablePostcodeLookups.CheckedChanged

        lblPostcodeUsername.Enabled = cbEnablePostcodeLookups.Checked
        txtPostcodeLookupPIN.Enabled = cbEnablePostcodeLookups.Checked

    End Sub

    ''' <summary>
    ''' The browser opens at the path already typed, if any. Cancel leaves the text box unchanged.
    ''' </summary>
    Private Sub btnDocumentPathBrowse_Click(sender As Object, e As EventArgs) Handles btnDocumentPathBrowse.Click

        If Not String.IsNullOrEmpty(txtDocumentPath.Text) Then FolderBrowserDialog1.SelectedPath = txtDocumentPath.Text
        If FolderBrowserDialog1.ShowDialog <> DialogResult.Cancel Then txtDocumentPath.Text = FolderBrowserDialog1.SelectedPath

    End Sub

    ''' <summary>
    ''' Double-clicking the swatch opens the colour picker at the current colour. The panel's
    ''' BackColor holds the chosen background colour.
    ''' </summary>
    Private Sub pnProductInfoBGColour_DoubleClick(sender As Object, e As EventArgs) Handles pnProductInfoBGColour.DoubleClick

        ColorDialog1.Color = pnProductInfoBGColour.BackColor
        If ColorDialog1.ShowDialog <> DialogResult.Cancel Then pnProductInfoBGColour.BackColor = ColorDialog1.Color

    End Sub

    ''' <summary>
    ''' Every child of the JPG panel follows the checkbox together.
    ''' </summary>
    Private Sub cbProductInfosaveJPG_CheckedChanged(sender As Object, e As EventArgs) Handles cbProductInfosaveJPG.CheckedChanged

        For Each ctrl As Control In pnProductsInfoJPGControls.Controls

            ctrl.Enabled = cbProductInfosaveJPG.Checked

        Next

    End Sub

    ''' <summary>
    ''' First enables or disables everything in the resize panel. Because that blanket enable also
    ''' turns on the fields of the modes not chosen, each checked radio button then disables them
    ''' again. When the box is unchecked the extra False settings change nothing.
    ''' </summary>
    Private Sub cbResizeImages_CheckedChanged(sender As Object, e As EventArgs) Handles cbProductInfoResizeImages.CheckedChanged

        For Each ctrl As Control In pnProductsInfoResizeControls.Controls

            ctrl.Enabled = cbProductInfoResizeImages.Checked

        Next

        If rbProductInfoResizeSquare.Checked Then
            txtProductInfoHeight.Enabled = False
            txtProductInfoResizeHeight.Enabled = False
            txtProductInfoWidth.Enabled = False
            txtProductInfoResizeWidth.Enabled = False
        End If

        If rbResizeHeight.Checked Then
            txtProductInfoSquareSize.Enabled = False
            txtProductInfoResizeSquare.Enabled = False
            pnProductInfoBGColour.Enabled = False
            txtProductInfoResizeBackground.Enabled = False
            txtProductInfoWidth.Enabled = False
            txtProductInfoResizeWidth.Enabled = False
        End If

        If rbResizeWidth.Checked Then
            txtProductInfoSquareSize.Enabled = False
            txtProductInfoResizeSquare.Enabled = False
            pnProductInfoBGColour.Enabled = False
            txtProductInfoResizeBackground.Enabled = False
            txtProductInfoHeight.Enabled = False
            txtProductInfoResizeHeight.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' A radio button raises CheckedChanged both when it is checked and when it is cleared. So this
    ''' enables the square-mode fields only while square is chosen, and disables the height and
    ''' width fields when it is.
    ''' </summary>
    Private Sub rbProductInfoResizeSquare_CheckedChanged(sender As Object, e As EventArgs) Handles rbProductInfoResizeSquare.CheckedChanged

        txtProductInfoSquareSize.Enabled = rbProductInfoResizeSquare.Checked
        txtProductInfoResizeSquare.Enabled = rbProductInfoResizeSquare.Checked
        pnProductInfoBGColour.Enabled = rbProductInfoResizeSquare.Checked
        txtProductInfoResizeBackground.Enabled = rbProductInfoResizeSquare.Checked

        If rbProductInfoResizeSquare.Checked Then
            txtProductInfoHeight.Enabled = False
            txtProductInfoResizeHeight.Enabled = False
            txtProductInfoResizeHigh.Enabled = False
            txtProductInfoWidth.Enabled = False
            txtProductInfoResizeWidth.Enabled = False
            txtProductInfoResizeWide.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Height mode enables its own two fields and, while chosen, disables the square size and
    ''' background controls.
    ''' </summary>
    Private Sub rbResizeHeight_CheckedChanged(sender As Object, e As EventArgs) Handles rbResizeHeight.CheckedChanged

        txtProductInfoHeight.Enabled = rbResizeHeight.Checked
        txtProductInfoResizeHeight.Enabled = rbResizeHeight.Checked

        If rbResizeHeight.Checked Then
            txtProductInfoSquareSize.Enabled = False
            txtProductInfoResizeSquare.Enabled = False
            pnProductInfoBGColour.Enabled = False
            txtProductInfoResizeBackground.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Width mode enables its own two fields and, while chosen, disables the square, background,
    ''' high and pad controls.
    ''' </summary>
    Private Sub rbResizeWidth_CheckedChanged(sender As Object, e As EventArgs) Handles rbResizeWidth.CheckedChanged

        txtProductInfoWidth.Enabled = rbResizeWidth.Checked
        txtProductInfoResizeWidth.Enabled = rbResizeWidth.Checked

        If rbResizeWidth.Checked Then
            txtProductInfoSquareSize.Enabled = False
            txtProductInfoResizeSquare.Enabled = False
            pnProductInfoBGColour.Enabled = False
            txtProductInfoResizeBackground.Enabled = False
            txtProductInfoResizeHigh.Enabled = False
            txtProductInfoResizePad.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Opens a web page with the shell. Any failure to start it is shown as a plain message.
    ''' </summary>
    Private Sub hlCALDARIA_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Try
            Process.Start("http://www.vendor.example/CALDARIA/")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' All controls in the documents root path panel follow the enable checkbox.
    ''' </summary>
    Private Sub cbDocumentManagementEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles cbDocumentManagementEnabled.CheckedChanged

        For Each ctrl As Control In pnDocumentsRootPath.Controls

            ctrl.Enabled = cbDocumentManagementEnabled.Checked

        Next

    End Sub

    ''' <summary>
    ''' Modal dialogue for advanced receipt print settings, disposed once it closes.
    ''' </summary>
    Private Sub btnPOSAdvancedPrintOptions_Click(sender As Object, e As EventArgs) Handles btnPOSAdvancedPrintOptions.Click

        With New frmToolsOptionsPOSAdvancedPrint
            .ShowDialog()
            .Dispose()
        End With

    End Sub

    ''' <summary>
    ''' The advanced options button works only while the advanced print checkbox is ticked.
    ''' </summary>
    Private Sub cbEnableAdvancedPrintOptions_CheckedChanged(sender As Object, e As EventArgs) Handles cbEnableAdvancedPrintOptions.CheckedChanged

        btnPOSAdvancedPrintOptions.Enabled = cbEnableAdvancedPrintOptions.Checked

    End Sub

    ''' <summary>
    ''' Opens the postcode lookup web page. Start failures are reported in a message box.
    ''' </summary>
    Private Sub hlPurchasePostcodePIN_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles hlPurchasePostcodePIN.LinkClicked

        Try
            Process.Start("http://www.vendor.example/Postcode_Lookups/")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the checkbox calls EndEdit on the margins grid, so a cell still being edited is
    ''' committed before the grid is used.
    ''' </summary>
    Private Sub cbUpdateSubcategoryMargins_Click(sender As Object, e As EventArgs) Handles cbUpdateSubcategoryMargins.Click

        dgvDefaultMargins.EndEdit()

    End Sub

    ''' <summary>
    ''' The test print runs only when HasEPOSDataChanged and HasEPOSReceiptChanged both return
    ''' False. Otherwise the user is asked to apply changes first.
    ''' </summary>
    Private Sub btnPOSPrintTestReceipt_Click(sender As Object, e As EventArgs) Handles btnPOSPrintTestReceipt.Click

        ' Check for changes.
        If HasEPOSDataChanged() OrElse HasEPOSReceiptChanged() Then
            MessageBox.Show("Please apply your changes before printing a test receipt.", "Apply Changes", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Create a sample receipt.
        With New ReceiptPrinter

            .ReceiptType = ReceiptPrinter.ReceiptTypes.rtStandard
            ' Marked as a pseudo receipt with a made-up order number.
            .PseudoReceipt = True
            .OrderNo = 123456
            ' The total is the sum of the fifth argument of each line below: 44.97 + 49.99 + 11.98
            ' + 4.99 = 111.93.
            .Total = 111.93D

            .AddLineItem(100000, "A great value product", 3, 37.47D, 44.97D, 20, "S", 1)
            .AddLineItem(100001, "Another nice product", 1, 41.66D, 49.99D, 20, "S", 1)
            .AddLineItem(100002, "A shiny new product", 2, 9.98D, 11.98D, 20, "S", 1)
            .AddLineItem(100003, "This is the last product", 1, 4.16D, 4.99D, 20, "S", 1)

            ' The figures agree with that total: 15 + 100 = 115, and 115 - 111.93 = 3.07, the last
            ' argument.
            .PaymentSummary = New ReceiptPrinter.PaymentTypes(15, 0, 100, 0, 0, 3.07D)

            .Print(True, False)

        End With


    End Sub


    ''' <summary>
    ''' Both driver radio handlers compute from rbPOSPrintDriverTypeESCPOS.Checked, so whichever of
    ''' the pair raises the event, the ESC/POS-only controls end up matching that one button.
    ''' </summary>
    Private Sub rbPOSPrintDriverTypeESCPOS_CheckedChanged(sender As Object, e As EventArgs) Handles rbPOSPrintDriverTypeESCPOS.CheckedChanged

        txtTillOpenString.Enabled = rbPOSPrintDriverTypeESCPOS.Checked
        txtPOSPostPrintCommand.Enabled = rbPOSPrintDriverTypeESCPOS.Checked
        btnPOSTestPostPrintCommand.Enabled = rbPOSPrintDriverTypeESCPOS.Checked
        btnPOSTestTillOpenCommand.Enabled = rbPOSPrintDriverTypeESCPOS.Checked
        txtTillCurrencySymbol.Enabled = rbPOSPrintDriverTypeESCPOS.Checked
        gbFinanceRegionReceiptCode.Enabled = rbPOSPrintDriverTypeESCPOS.Checked

    End Sub


    ''' <summary>
    ''' Same settings as the ESC/POS handler, still read from the ESC/POS button, so the state is
    ''' the same in both handlers.
    ''' </summary>
    Private Sub rbPOSPrintDriverTypeWindows_CheckedChanged(sender As Object, e As EventArgs) Handles rbPOSPrintDriverTypeWindows.CheckedChanged

        txtTillOpenString.Enabled = rbPOSPrintDriverTypeESCPOS.Checked
        txtPOSPostPrintCommand.Enabled = rbPOSPrintDriverTypeESCPOS.Checked
        btnPOSTestPostPrintCommand.Enabled = rbPOSPrintDriverTypeESCPOS.Checked
        btnPOSTestTillOpenCommand.Enabled = rbPOSPrintDriverTypeESCPOS.Checked
        txtTillCurrencySymbol.Enabled = rbPOSPrintDriverTypeESCPOS.Checked
        gbFinanceRegionReceiptCode.Enabled = rbPOSPrintDriverTypeESCPOS.Checked

    End Sub

    ''' <summary>
    ''' Sends the till-open string exactly as typed, without applying it first. Any exception is
    ''' shown in full.
    ''' </summary>
    Private Sub btnPOSTestTillOpenCommand_Click(sender As Object, e As EventArgs) Handles btnPOSTestTillOpenCommand.Click
        Try
            ReceiptPrinter.OpenCashDrawer(txtTillOpenString.Text)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Sends the post-print command as typed. Errors are shown with their full text.
    ''' </summary>
    Private Sub btnPOSTestPostPrintCommand_Click(sender As Object, e As EventArgs) Handles btnPOSTestPostPrintCommand.Click
        Try
            ReceiptPrinter.SendPostPrintCode(txtPOSPostPrintCommand.Text)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the currency symbol, ISO 4217 code, receipt printer code and tax name from the chosen
    ''' country. The TypeOf check skips values that are not Integer, such as Nothing while the list
    ''' is still being bound. Missing country fields become "?", "???" or an empty string.
    ''' </summary>
    Private Sub ddlFinanceRegionalCountries_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlFinanceRegionalCountries.SelectedIndexChanged

        If _Initialised Then
            If TypeOf ddlFinanceRegionalCountries.SelectedValue Is Integer Then

                Dim country = IXTETOR.Countries.Country(CInt(ddlFinanceRegionalCountries.SelectedValue), Nothing)

                txtFinanceRegionCurrencySymbol.Text = If(country.CurrencyUnicodeSymbol, "?")
                txtFinanceRegionISO4217Code.Text = If(country.ISO4217Code, "???")
                txtFinanceRegionReceiptPrinterCode.Text = If(country.CurrencyWindows1252Symbol, String.Empty)
                txtTillCurrencySymbol.Text = If(country.CurrencyWindows1252Symbol, String.Empty)

                ' Clears the preview directly, because TextChanged does not fire if the code box
                ' already held the same empty text.
                If If(country.CurrencyWindows1252Symbol, String.Empty) = String.Empty Then
                    lblFinanceRegionReceiptSymbolPreview.Text = String.Empty
                End If


                txtFinanceRegionTaxName.Text = If(country.TaxName, "???")

                _FinanceRegionTabEdited = True

            End If

        End If


    End Sub

    ''' <summary>
    ''' Sets Handled to True first, then allows only digits, commas and control keys such as
    ''' Backspace. The entry is a comma-separated list of character codes, for example 65,66.
    ''' </summary>
    Private Sub txtFinanceRegionReceiptPrinterCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFinanceRegionReceiptPrinterCode.KeyPress

        e.Handled = True
        'If the key entered is a digit, a comma or a control key
        If CStr(e.KeyChar) = "," Or Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
        End If

    End Sub

    ''' <summary>
    ''' Same key filter as the receipt printer code box, since the two boxes hold the same value.
    ''' </summary>
    Private Sub txtTillCurrencySymbol_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTillCurrencySymbol.KeyPress

        e.Handled = True
        'If the key entered is a digit, a comma or a control key
        If CStr(e.KeyChar) = "," Or Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
        End If


    End Sub

    ''' <summary>
    ''' Copies the code to the till symbol box on KeyUp. Setting Text in code does not raise KeyUp
    ''' on the other box, so the two mirror handlers cannot call each other in a loop.
    ''' </summary>
    Private Sub txtFinanceRegionReceiptPrinterCode_KeyUp(sender As Object, e As KeyEventArgs) Handles txtFinanceRegionReceiptPrinterCode.KeyUp

        txtTillCurrencySymbol.Text = txtFinanceRegionReceiptPrinterCode.Text
        _FinanceRegionTabEdited = True

    End Sub

    ''' <summary>
    ''' Reverse mirror. Setting the printer code box's Text here raises its TextChanged, which
    ''' rebuilds the preview.
    ''' </summary>
    Private Sub txtTillCurrencySymbol_KeyUp(sender As Object, e As KeyEventArgs) Handles txtTillCurrencySymbol.KeyUp
        txtFinanceRegionReceiptPrinterCode.Text = txtTillCurrencySymbol.Text
        _FinanceRegionTabEdited = True
    End Sub

    ''' <summary>
    ''' Rebuilds the preview by converting each comma-separated part with Chr. For example, "65,66"
    ''' shows "AB". On "65,x", CInt fails on "x", the exception is swallowed, and the preview stops
    ''' at "A". An empty box splits into one empty part, which also fails, so the preview stays
    ''' blank.
    ''' </summary>
    Private Sub txtFinanceRegionReceiptPrinterCode_TextChanged(sender As Object, e As EventArgs) Handles txtFinanceRegionReceiptPrinterCode.TextChanged
        Try

            lblFinanceRegionReceiptSymbolPreview.Text = String.Empty
            Dim codesplit = txtFinanceRegionReceiptPrinterCode.Text.Split(","c)

            For Each sp In codesplit

                lblFinanceRegionReceiptSymbolPreview.Text &= Chr(CInt(sp))

            Next

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Repaints the purchase type grid after the default purchase type changes.
    ''' </summary>
    Private Sub ddlPurchasesDefaultPurchaseTypeID_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlPurchasesDefaultPurchaseTypeID.SelectedValueChanged

        dgvPurchaseTypes.Refresh()

    End Sub

    ''' <summary>
    ''' Each loyalty points input, label and the grid follow the enable checkbox.
    ''' </summary>
    Private Sub cbLoyaltyPointsEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles cbLoyaltyPointsEnabled.CheckedChanged

        txtLoyaltyPointsExpiryDays.Enabled = cbLoyaltyPointsEnabled.Checked
        txtLoyaltyPointsRedeemValue.Enabled = cbLoyaltyPointsEnabled.Checked
        dgvLoyaltyPoints.Enabled = cbLoyaltyPointsEnabled.Checked
        lblLoyaltyPointsExpiryDays.Enabled = cbLoyaltyPointsEnabled.Checked
        lblLoyaltyPointsRedemptionValue.Enabled = cbLoyaltyPointsEnabled.Checked
        txtLoyaltyPointsDefaultsTitle.Enabled = cbLoyaltyPointsEnabled.Checked
        lblLoyaltyPointsEarnValue.Enabled = cbLoyaltyPointsEnabled.Checked
        txtLoyaltyPointsEarnValue.Enabled = cbLoyaltyPointsEnabled.Checked

    End Sub

    ''' <summary>
    ''' Does nothing when gPole is Nothing. Send errors are reported with their message.
    ''' </summary>
    Private Sub btnPoleSendInitCommand_Click(sender As Object, e As EventArgs) Handles btnPoleSendInitCommand.Click
        Try
            If gPole IsNot Nothing Then
                gPole.SendText(txtPoleInitCommand.Text, False)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not send command to pole - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the idle text to the pole, passing True where the init command passes False.
    ''' </summary>
    Private Sub btnPoleSendWelcomeMessage_Click(sender As Object, e As EventArgs) Handles btnPoleSendWelcomeMessage.Click
        Try
            If gPole IsNot Nothing Then
                gPole.SendText(txtIdlePoleText.Text, True)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not send command to pole - " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' After loading, rewrites the DefaultType column so only the row whose id equals the selected
    ''' value is True. For example, with statuses 1, 2 and 3 and 2 selected, rows 1 and 3 become
    ''' False and row 2 becomes True. Deleted rows are skipped because reading fields of a deleted
    ''' DataRow throws.
    ''' </summary>
    Private Sub ddlDefaultOrderStatus_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlDefaultOrderStatus.SelectedValueChanged

        If _Initialised Then

            For Each runtimerow As DataRow In dtOrderStatuses.Rows

                If runtimerow.RowState <> DataRowState.Deleted Then
                    runtimerow(PropName(Function() OrderStatuses(0).DefaultType)) = False

                    If runtimerow(PropName(Function() OrderStatuses(0).OrderStatusId)) = ddlDefaultOrderStatus.SelectedValue Then
                        runtimerow(PropName(Function() OrderStatuses(0).DefaultType)) = True
                    End If

                    ' Style the data grid template row
                    OrderStatusDataGridDoFontStyle(runtimerow(PropName(Function() OrderStatuses(0).OrderStatusId)))
                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Finds the grid row whose first cell equals StatusId. Object.Equals needs the boxed types to
    ''' match, so an Integer id only matches an Integer cell. The description font is reset to
    ''' regular, then set to bold for the default status or italic for a system status, and both
    ''' kinds become read-only. Fonts are sized from dgvOrderTypes.DefaultCellStyle.
    ''' </summary>
    Private Sub OrderStatusDataGridDoFontStyle(StatusId As Integer)

        Dim DescCell As DataGridViewRow = dgvOrderStatuses.Rows.Cast(Of Object).Where(Function(d) Object.Equals(d.Cells(0).Value, StatusId)).Select(Function(r) r).FirstOrDefault
        Dim defaultStyle As DataGridViewCellStyle = dgvOrderTypes.DefaultCellStyle
        Dim newFont As Font

        newFont = New Font(defaultStyle.Font.FontFamily, defaultStyle.Font.Size, FontStyle.Regular)
        DescCell.Cells(1).Style.Font = newFont

        If StatusId = ddlDefaultOrderStatus.SelectedValue Then
            ' Bold for the default one
            newFont = New Font(defaultStyle.Font.FontFamily, defaultStyle.Font.Size, FontStyle.Bold)
            DescCell.Cells(1).Style.Font = newFont
            DescCell.ReadOnly = True
        Else
            ' Change row style
            If IsSystemOrderStatus(StatusId) Then
                ' Italic for System Order Statuses, but not selected
                newFont = New Font(defaultStyle.Font.FontFamily, defaultStyle.Font.Size, FontStyle.Italic)
                DescCell.Cells(1).Style.Font = newFont
                DescCell.ReadOnly = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Cancels any close attempt while _Initialised is False.
    ''' </summary>
    Private Sub frmOptions_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        If Not _Initialised Then
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Enables or disables the card terminal panel's controls. When the feature is switched on, it
    ''' warns if no receipt printer is enabled, and keeps the terminal id and refresh controls
    ''' disabled while the host address or API key is blank.
    ''' </summary>
    Private Sub cbFinanceEnablePaymentSense_CheckedChanged(sender As Object, e As EventArgs) Handles cbFinanceEnablePaymentSense.CheckedChanged

        For Each ctrl As Control In pnFinancePaymentSenseControls.Controls

            ctrl.Enabled = cbFinanceEnablePaymentSense.Checked

        Next

        If cbFinanceEnablePaymentSense.Checked Then

            ' Quickly check for a receipt printer
            If Not cbEnableReceiptPrinter.Checked Then
                MessageBox.Show("In order to be able to print customer and merchant copies of card receipts, we recommend that you install and configure a receipt printer on this computer." & vbCrLf &
                                vbCrLf &
                                "You can configure your receipt printer on the 'Point of Sale->Printing' tab of this Options dialogue.",
                                "No Receipt Printer Configured", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' Or evaluates both sides, which is harmless here because IsNullOrEmpty has no side
            ' effects. A blank in either box is enough to disable the terminal controls.
            If String.IsNullOrEmpty(txtFinancePaymentSenseHostAddress.Text) Or String.IsNullOrEmpty(txtFinancePaymentSenseAPIKey.Text) Then

                lblPaymentSenseTerminalId.Enabled = False
                ddlPaymentSenseTerminalId.Enabled = False
                btnPaymentSenseRefresh.Enabled = False
            End If

        End If

    End Sub

    ''' <summary>
    ''' The terminal id controls are enabled only when the host address and API key are both filled
    ''' and the feature checkbox is ticked. Otherwise they are disabled. This runs when the host
    ''' address text changes.
    ''' </summary>
    Private Sub txtFinancePaymentSenseHostAddress_TextChanged(sender As Object, e As EventArgs) Handles txtFinancePaymentSenseHostAddress.TextChanged

        If Not (String.IsNullOrEmpty(txtFinancePaymentSenseHostAddress.Text) Or String.IsNullOrEmpty(txtFinancePaymentSenseAPIKey.Text)) And cbFinanceEnablePaymentSense.Checked Then

            lblPaymentSenseTerminalId.Enabled = True
            ddlPaymentSenseTerminalId.Enabled = True
            btnPaymentSenseRefresh.Enabled = True
            btnPaymentSenseRefresh.Enabled = True

        Else

            lblPaymentSenseTerminalId.Enabled = False
            ddlPaymentSenseTerminalId.Enabled = False
            btnPaymentSenseRefresh.Enabled = False

        End If

    End Sub

#End Region

End Class
