' Handles events for the options dialog's pages. It loads order statuses into a local DataTable
' and binds them to a grid and two combo boxes. It also switches dependent controls on and off as
' checkboxes and radio buttons change, opens modal dialogs for renumbering and print settings, and
' sends test output to receipt printers, cash drawers and the pole display. Shared form state
' links the handlers: _Initialised keeps handlers from acting while the form is still being filled
' and blocks closing until then, and _FinanceRegionTabEdited records edits made on the finance
' region controls. RefreshSettingsOrderStatuses must run before the default-status combo handler,
' because that handler walks dtOrderStatuses and the grid rows built from it.
Imports System.ComponentModel
Imports System.Data.Entity
Imports System.Drawing.Printing
Imports System.Web.Services.Description
Imports AquilaCSharpControls

Partial Public Class OptionsForm
    Inherits Pelviria.Classes.DpiAwareForm

#Region "Order Statuses"

    ''' <summary>
    ''' Initialise objects for Order Settings in the settings dialog
    ''' </summary>
    Private Sub RefreshSettingsOrderStatuses()
        ' Any failure in loading or binding jumps straight to a single error box, so bindings
        ' after the failing step are left unapplied and nothing is rethrown.
        Try

            ' Status types are loaded first because the grid's type combo column is bound to them
            ' before the grid itself gets its data.
            OrderStatusTypes = IXTETOR.Orders.Statuses.Types.List(Nothing)

            'Load all order statuses
            OrderStatuses = IXTETOR.Orders.Statuses.List(Nothing)

            'In order to avoid changed data in the rows being lost by 
            'the DataSource, we have to convert all of this data to a 
            '(much easier to work with anyway!) DataTable.
            'We can then force updates to the DataSource so we can work
            'on a decent local copy of the DataSource and push updates 
            'to the DS when needed.
            dtOrderStatuses = OrderStatuses.ToDataTable

            'COMBO BOX
            ddlOrderStatusTypes.DisplayMember = PropName(Of String)(Function() OrderStatusTypes(0).Description)
            ' ValueMember and DataPropertyName both name OrderStatusTypeId, so the combo column
            ' shows a Description but stores and matches the type id held in the grid row.
            ddlOrderStatusTypes.ValueMember = PropName(Of Integer)(Function() OrderStatusTypes(0).OrderStatusTypeId)
            ddlOrderStatusTypes.DataPropertyName = PropName(Of Integer)(Function() OrderStatusTypes(0).OrderStatusTypeId)
            ' DataSource is assigned after the member names, so the combo binds once with
            ' DisplayMember and ValueMember already in place.
            ddlOrderStatusTypes.DataSource = OrderStatusTypes

            'GRIDVIEW
            dgvOrderStatuses.AutoGenerateColumns = False
            ' AutoGenerateColumns is turned off before the DataSource is set, so the designer's
            ' columns are kept; the mappings below go by column index, so indexes 0 to 4 must stay
            ' in this order in the designer.
            dgvOrderStatuses.DataSource = dtOrderStatuses
            dgvOrderStatuses.Columns(0).DataPropertyName = PropName(Of Integer)(Function() OrderStatuses(0).OrderStatusId)
            dgvOrderStatuses.Columns(1).DataPropertyName = PropName(Of String)(Function() OrderStatuses(0).Description)
            dgvOrderStatuses.Columns(2).DataPropertyName = PropName(Of Integer)(Function() OrderStatuses(0).OrderStatusTypeId)
            ' The System and DefaultType flags are what OrderStatusDataGridDoFontStyle later turns
            ' into italic or bold read-only rows.
            dgvOrderStatuses.Columns(3).DataPropertyName = PropName(Of Boolean)(Function() OrderStatuses(0).System)
            dgvOrderStatuses.Columns(4).DataPropertyName = PropName(Of Boolean)(Function() OrderStatuses(0).DefaultType)

            'Default Status ComboBox
            ddlDefaultOrderStatus.DisplayMember = PropName(Of String)(Function() OrderStatuses(0).Description)
            ' This combo binds to the OrderStatuses list, not to dtOrderStatuses, so its items
            ' don't follow edits made in the grid's table.
            ddlDefaultOrderStatus.ValueMember = PropName(Of Integer)(Function() OrderStatuses(0).OrderStatusId)
            ddlDefaultOrderStatus.DataSource = OrderStatuses
            'SelectedValue expects the status ID as an integer.
            ddlDefaultOrderStatus.SelectedValue = InitialDefaultOrderStatusTypeId()
            ' Read back from the combo after the selection is applied, so it holds what the
            ' control actually selected rather than the raw requested id.
            _OriginalOrderDefaultOrderStatus = ddlDefaultOrderStatus.SelectedValue

        Catch exUnhandled As Exception

            ' The exception text follows a blank line under a fixed heading; the dialog stays open
            ' with whatever was bound before the failure.
            MessageBox.Show("Could not load order status settings." & vbNewLine & vbNewLine & exUnhandled.Message, _
                                 "Load Error", _
                                 MessageBoxButtons.OK, _
                                 MessageBoxIcon.Error)

        End Try
    End Sub

#End Region

#Region "Changing Transaction Numbers"
    ''' <summary>
    ''' Each renumbering handler opens its dialog modally in fcrExisting mode and then calls
    ''' Dispose, because a form shown with ShowDialog isn't disposed when it closes.
    ''' </summary>
    Private Sub btnCustomerChangeNumber_Click(sender As Object, e As EventArgs) Handles btnCustomerChangeNumber.Click
        Dim changeNum As frmChangeCustomerNumber = New frmChangeCustomerNumber
        changeNum.CreateReason = frmChangeCustomerNumber.CreateReasons.fcrExisting
        changeNum.ShowDialog()
        changeNum.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the SKU renumbering dialog using the same create, show modally, then dispose pattern
    ''' as the other renumbering buttons.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim changeNum As frmChangeSKUNumber = New frmChangeSKUNumber
        changeNum.CreateReason = frmChangeSKUNumber.CreateReasons.fcrExisting
        changeNum.ShowDialog()
        changeNum.Dispose()
    End Sub

    ''' <summary>
    ''' Same modal pattern, for order and quote numbers.
    ''' </summary>
    Private Sub btnOrderQuoteChangeNumber_Click(sender As Object, e As EventArgs) Handles btnOrderQuoteChangeNumber.Click
        Dim changeNum As frmChangeOrderQuoteNumber = New frmChangeOrderQuoteNumber
        changeNum.CreateReason = frmChangeOrderQuoteNumber.CreateReasons.fcrExisting
        changeNum.ShowDialog()
        changeNum.Dispose()
    End Sub

    ''' <summary>
    ''' Same modal pattern, for purchase numbers.
    ''' </summary>
    Private Sub btnPurchasesChangeNumber_Click(sender As Object, e As EventArgs) Handles btnPurchasesChangeNumber.Click
        Dim changeNum As frmChangePurchaseNumber = New frmChangePurchaseNumber
        changeNum.CreateReason = frmChangePurchaseNumber.CreateReasons.fcrExisting
        changeNum.ShowDialog()
        changeNum.Dispose()
    End Sub
#End Region

#Region "Handle bold/norm overridden ordertype in options form"

    ''' <summary>
    ''' Runs every time a row paints. Only the row whose id equals ShopSaleTypeId gets a bold font,
    ''' built from the grid's default font family and size. The DBNull test comes first and AndAlso
    ''' short-circuits, so the blank new row is never compared. The check on the row's current font
    ''' stops a new Font being created on every repaint once the row is already bold.
    ''' </summary>
    Private Sub dgvOrderTypes_RowPostPaint1(sender As Object, e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvOrderTypes.RowPostPaint
        If dgvOrderTypes.Rows(e.RowIndex).Cells("OrderTypeIdDataGridViewTextBoxColumn").Value IsNot System.DBNull.Value AndAlso dgvOrderTypes.Rows(e.RowIndex).Cells("OrderTypeIdDataGridViewTextBoxColumn").Value = IXTETOR.Config.Orders.ShopSaleTypeId Then
            With dgvOrderTypes.DefaultCellStyle
                If dgvOrderTypes.Rows(e.RowIndex).DefaultCellStyle.Font Is Nothing OrElse Not dgvOrderTypes.Rows(e.RowIndex).DefaultCellStyle.Font.Bold Then
                    Dim ft As New Drawing.Font(.Font.FontFamily, .Font.Size, Drawing.FontStyle.Bold)
                    dgvOrderTypes.Rows(e.RowIndex).DefaultCellStyle.Font = ft
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Two cases cancel a deletion: the row is the shop sale type, or ReferenceCount for its id is
    ''' used as a true condition. Either case shows an explanation and sets e.Cancel, so the row
    ''' stays. Other rows delete normally.
    ''' </summary>
    Private Sub dgvOrderTypes_UserDeletingRow1(sender As Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        If e.Row.Cells("OrderTypeIdDataGridViewTextBoxColumn").Value = IXTETOR.Config.Orders.ShopSaleTypeId Then
            MessageBox.Show("You cannot delete this order type as it is the default order type for new sales raised via the POS or Orders & Quotes screen." & vbCrLf & vbCrLf & "However you can rename this order type if you wish.", "Cannot Delete Default Order Type", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
        ElseIf IXTETOR.Orders.Types.ReferenceCount(e.Row.Cells("OrderTypeIdDataGridViewTextBoxColumn").Value, Nothing) Then
            MessageBox.Show("You cannot delete this order type as it is has been used for orders or quotes in Pelviria." & vbCrLf & vbCrLf & "Order types can only be deleted if they haven't been used.", "Cannot Delete Order Type", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            e.Cancel = True
        End If
    End Sub

#End Region

#Region "Contacts options page - Show serial number on sales option"
    ''' <summary>
    ''' Forces the customer types grid to repaint, so any formatting applied while painting picks up
    ''' the new default type.
    ''' </summary>
    Private Sub ddlDefaultCustomerType_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlDefaultCustomerType.SelectedValueChanged
        dgvCustomerTypes.Invalidate()
    End Sub

    ''' <summary>
    ''' The column name field and its label are usable only while the serial number column option is
    ''' ticked.
    ''' </summary>
    Private Sub cbShowSerialNumberColumn_CheckedChanged(sender As Object, e As EventArgs) Handles cbShowSerialNumberColumn.CheckedChanged
        txtSerialNumberColumnName.Enabled = cbShowSerialNumberColumn.Checked
        lblOrdersSerialNumberCol.Enabled = cbShowSerialNumberColumn.Checked
    End Sub
#End Region

#Region "Can delete payment routing item?"
    ''' <summary>
    ''' Edit and Delete apply to a selected routing entry, so both are enabled only while at least
    ''' one item is selected.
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
    ''' Shades rows by position: even indexes (0, 2, 4…) get the grey colour and odd ones white. It
    ''' has to be run again after items are added, removed or reordered.
    ''' </summary>
    Private Sub RecolourPaymentRoutingListView()
        For Each lvPaymentRow As ListViewItem In lvPaymentRouting.Items
            If lvPaymentRow.Index Mod 2 = 0 Then
                lvPaymentRow.BackColor = Drawing.Color.FromArgb(0, 230, 230, 230)
            Else
                lvPaymentRow.BackColor = Color.White
            End If
        Next
    End Sub
#End Region

#Region "Contacts tab - postcode lookup"
    ''' <summary>
    ''' The lookup label and PIN box follow the enable checkbox.
    ''' </summary>
    Private Sub cbEnablePostcodeLookups_CheckedChanged(sender As Object, e As EventArgs) Handles cbEnablePostcodeLookups.CheckedChanged
        lblPostcodeUsername.Enabled = cbEnablePostcodeLookups.Checked
        txtPostcodeLookupPIN.Enabled = cbEnablePostcodeLookups.Checked
    End Sub
#End Region

#Region "Documents tab - document path"
    ''' <summary>
    ''' Starts the browser at the current path when one is filled in. Any result other than Cancel
    ''' copies the chosen folder back into the text box.
    ''' </summary>
    Private Sub btnDocumentPathBrowse_Click(sender As Object, e As EventArgs) Handles btnDocumentPathBrowse.Click
        If Not String.IsNullOrEmpty(txtDocumentPath.Text) Then
            FolderBrowserDialog1.SelectedPath = txtDocumentPath.Text
        End If
        If FolderBrowserDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            txtDocumentPath.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub
#End Region

#Region "Product info - Resize product images control, background image and library path"

    ''' <summary>
    ''' The colour dialog opens on the panel's current colour; the panel's BackColor is where the
    ''' chosen colour is kept on this form.
    ''' </summary>
    Private Sub pnProductInfoBGColour_DoubleClick(sender As Object, e As EventArgs) Handles pnProductInfoBGColour.DoubleClick
        ColorDialog1.Color = pnProductInfoBGColour.BackColor
        If ColorDialog1.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            pnProductInfoBGColour.BackColor = ColorDialog1.Color
        End If
    End Sub


    ''' <summary>
    ''' First enables or disables every control in the resize panel to match the checkbox. It then
    ''' disables the fields that don't belong to the selected resize mode, and this order matters:
    ''' the blanket enable would otherwise leave fields of other modes active. Example: box ticked
    ''' with width mode selected enables everything, then disables square size, background colour,
    ''' background text and height, leaving width editable. Unticking leaves all of them disabled.
    ''' </summary>
    Private Sub cbResizeImages_CheckedChanged(sender As Object, e As EventArgs) Handles cbProductInfoResizeImages.CheckedChanged
        For Each ctl As Control In pnProductsInfoResizeControls.Controls
            ctl.Enabled = cbProductInfoResizeImages.Checked
        Next

        If rbProductInfoResizeSquare.Checked Then
            txtProductInfoHeight.Enabled = False
            txtProductInfoWidth.Enabled = False
        End If

        If rbResizeHeight.Checked Then
            txtProductInfoSquareSize.Enabled = False
            pnProductInfoBGColour.Enabled = False
            txtProductInfoResizeBackground.Enabled = False
            txtProductInfoWidth.Enabled = False
        End If

        If rbResizeWidth.Checked Then
            txtProductInfoSquareSize.Enabled = False
            pnProductInfoBGColour.Enabled = False
            txtProductInfoResizeBackground.Enabled = False
            txtProductInfoHeight.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' A radio change raises CheckedChanged on both the button being cleared and the one being set.
    ''' Each handler therefore ties its own fields to its Checked state and disables other modes'
    ''' fields only when it becomes the checked one.
    ''' </summary>
    Private Sub rbProductInfoResizeSquare_CheckedChanged(sender As Object, e As EventArgs) Handles rbProductInfoResizeSquare.CheckedChanged
        txtProductInfoSquareSize.Enabled = rbProductInfoResizeSquare.Checked
        pnProductInfoBGColour.Enabled = rbProductInfoResizeSquare.Checked
        txtProductInfoResizeBackground.Enabled = rbProductInfoResizeSquare.Checked
        If rbProductInfoResizeSquare.Checked Then
            txtProductInfoHeight.Enabled = False
            txtProductInfoResizeHigh.Enabled = False
            txtProductInfoWidth.Enabled = False
            txtProductInfoResizeWide.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Height mode: only the height box follows this button; the square-mode fields are switched
    ''' off when it becomes checked.
    ''' </summary>
    Private Sub rbResizeHeight_CheckedChanged(sender As Object, e As EventArgs) Handles rbResizeHeight.CheckedChanged
        txtProductInfoHeight.Enabled = rbResizeHeight.Checked
        If rbResizeHeight.Checked Then
            txtProductInfoSquareSize.Enabled = False
            pnProductInfoBGColour.Enabled = False
            txtProductInfoResizeBackground.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Width mode: the width box follows this button; when checked, the square-mode fields and two
    ''' other resize fields are switched off.
    ''' </summary>
    Private Sub rbResizeWidth_CheckedChanged(sender As Object, e As EventArgs) Handles rbResizeWidth.CheckedChanged
        txtProductInfoWidth.Enabled = rbResizeWidth.Checked
        If rbResizeWidth.Checked Then
            txtProductInfoSquareSize.Enabled = False
            pnProductInfoBGColour.Enabled = False
            txtProductInfoResizeBackground.Enabled = False
            txtProductInfoResizeHigh.Enabled = False
            txtProductInfoResizePad.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the web page in the default browser through Process.Start; any failure to launch is
    ''' shown as a plain message instead of being raised.
    ''' </summary>
    Private Sub hlCALDARIA_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Try
            Process.Start("https://www.vendor.example/CALDARIA/") 'do not locale
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region "Enable/disable Document management"
    ''' <summary>
    ''' Every control in the root path panel follows the document management checkbox.
    ''' </summary>
    Private Sub cbDocumentManagementEnabled_CheckedChanged(sender As Object, e As EventArgs) Handles cbDocumentManagementEnabled.CheckedChanged
        For Each ctl As Control In pnDocumentsRootPath.Controls
            ctl.Enabled = cbDocumentManagementEnabled.Checked
        Next
    End Sub
#End Region

#Region "Point of sale - advanced print options"
    ''' <summary>
    ''' Opens the advanced print options dialog modally and disposes it afterwards.
    ''' </summary>
    Private Sub btnPOSAdvancedPrintOptions_Click(sender As Object, e As EventArgs) Handles btnPOSAdvancedPrintOptions.Click
        Dim adOpt As New frmToolsOptionsPOSAdvancedPrint
        adOpt.ShowDialog()
        adOpt.Dispose()
    End Sub

    ''' <summary>
    ''' The advanced options button is usable only while the option is ticked.
    ''' </summary>
    Private Sub cbEnableAdvancedPrintOptions_CheckedChanged(sender As Object, e As EventArgs) Handles cbEnableAdvancedPrintOptions.CheckedChanged
        btnPOSAdvancedPrintOptions.Enabled = cbEnableAdvancedPrintOptions.Checked
    End Sub
#End Region

#Region "Purchase tab - postcode lookup"
    ''' <summary>
    ''' Launches the lookup sign-up page in the default browser; launch errors appear in a message
    ''' box.
    ''' </summary>
    Private Sub hlPurchasePostcodePIN_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles hlPurchasePostcodePIN.LinkClicked
        Try
            Process.Start("https://www.vendor.example/Postcode_Lookups/")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region

#Region "Purchase tab - Subcategory unit pricing margins"
    ''' <summary>
    ''' EndEdit commits any cell still being edited in the margins grid, so the value typed into it
    ''' is in the grid when the checkbox is clicked.
    ''' </summary>
    Private Sub cbUpdateSubcategoryMargins_Click(sender As Object, e As EventArgs) Handles cbUpdateSubcategoryMargins.Click
        dgvDefaultMargins.EndEdit()
    End Sub
#End Region

#Region "Point of sale - receipt print test"
    ''' <summary>
    ''' Printing is refused while HasEPOSDataChanged or HasEPOSReceiptChanged reports unapplied
    ''' edits; the user is asked to apply first and the handler returns.
    ''' </summary>
    Private Sub btnPOSPrintTestReceipt_Click(sender As Object, e As EventArgs) Handles btnPOSPrintTestReceipt.Click
        If HasEPOSDataChanged() OrElse HasEPOSReceiptChanged() Then
            MessageBox.Show("Please apply your changes before printing a test receipt.", "Apply Changes", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Fixed sample sale marked as a pseudo receipt. The fifth arguments of the line items sum
        ' to the Total: 44.97 + 49.99 + 11.98 + 4.99 = 111.93. Each fourth argument times 1.2
        ' rounds to the fifth, for example 37.47 × 1.2 = 44.964, which rounds to 44.97, in line
        ' with the 20 passed after it.
        Dim rP As New ReceiptPrinter With {.ReceiptType = ReceiptPrinter.ReceiptTypes.rtStandard, .PseudoReceipt = True, .OrderNo = 123456, .Total = 111.93D}
        rP.AddLineItem(100000, "A great value product", 3, 37.47D, 44.97D, 20, "S", 1)
        rP.AddLineItem(100001, "Another nice product", 1, 41.66D, 49.99D, 20, "S", 1)
        rP.AddLineItem(100002, "A shiny new product", 2, 9.98D, 11.98D, 20, "S", 1)
        rP.AddLineItem(100003, "This is the last product", 1, 4.16D, 4.99D, 20, "S", 1)
        ' Payment figures fit the total: 15 + 100 = 115, and 115 − 111.93 = 3.07, the last
        ' argument.
        rP.PaymentSummary = New ReceiptPrinter.PaymentTypes(15D, 0D, 100D, 0D, 0D, 3.07D)
        rP.Print(True, False)
    End Sub
#End Region

#Region "Point of sale - other ePOS settings"
    ''' <summary>
    ''' Till-open, post-print, currency symbol and receipt code controls send raw printer codes, so
    ''' they are enabled only for the ESC/POS driver type.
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
    ''' Reads the ESC/POS button rather than its own, so both handlers produce the same result. The
    ''' raw-code controls are enabled exactly when ESC/POS is selected, whichever button of the pair
    ''' raised the event.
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
    ''' Sends the text typed in the box straight to the cash drawer; any exception is shown in full,
    ''' stack trace included, through ToString.
    ''' </summary>
    Private Sub btnPOSTestTillOpenCommand_Click(sender As Object, e As EventArgs) Handles btnPOSTestTillOpenCommand.Click
        Try
            ReceiptPrinter.OpenCashDrawer(txtTillOpenString.Text)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Sends the typed post-print code the same way as the till-open test.
    ''' </summary>
    Private Sub btnPOSTestPostPrintCommand_Click(sender As Object, e As EventArgs) Handles btnPOSTestPostPrintCommand.Click
        Try
            ReceiptPrinter.SendPostPrintCode(txtPOSPostPrintCommand.Text)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Finance tab - Pull currency, tax name and other settings through per country"
    ''' <summary>
    ''' _Initialised keeps this from overwriting loaded settings while the form is being filled. The
    ''' Integer test skips calls where SelectedValue isn't yet a country id, for example while the
    ''' combo's binding is being set up. Null country fields fall back to "?", "???" or an empty
    ''' string. Writing the receipt code box also raises its TextChanged, which rebuilds the preview
    ''' label.
    ''' </summary>
    Private Sub ddlFinanceRegionalCountries_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ddlFinanceRegionalCountries.SelectedIndexChanged
        If _Initialised AndAlso TypeOf ddlFinanceRegionalCountries.SelectedValue Is Integer Then
            Dim cnt As IXTETOR.db.Country = IXTETOR.Countries.Country(ddlFinanceRegionalCountries.SelectedValue, Nothing)
            txtFinanceRegionCurrencySymbol.Text = If(cnt.CurrencyUnicodeSymbol, "?")
            txtFinanceRegionISO4217Code.Text = If(cnt.ISO4217Code, "???")
            txtFinanceRegionReceiptPrinterCode.Text = If(cnt.CurrencyWindows1252Symbol, "")
            txtTillCurrencySymbol.Text = If(cnt.CurrencyWindows1252Symbol, "")
            If If(cnt.CurrencyWindows1252Symbol, "") = "" Then
                lblFinanceRegionReceiptSymbolPreview.Text = ""
            End If
            txtFinanceRegionTaxName.Text = If(cnt.TaxName, "???")
            _FinanceRegionTabEdited = True
        End If
    End Sub

    ''' <summary>
    ''' Only commas, digits and control keys such as Backspace get through, so the box holds a
    ''' comma-separated list of character codes such as "27,116". Char.IsNumber also accepts other
    ''' Unicode numeric characters.
    ''' </summary>
    Private Sub txtFinanceRegionReceiptPrinterCode_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFinanceRegionReceiptPrinterCode.KeyPress
        e.Handled = True
        If e.KeyChar = "," Or Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' Same filter as the receipt printer code box, as the two boxes hold the same value.
    ''' </summary>
    Private Sub txtTillCurrencySymbol_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTillCurrencySymbol.KeyPress
        e.Handled = True
        If e.KeyChar = "," Or Char.IsNumber(e.KeyChar) Or Char.IsControl(e.KeyChar) Then
            e.Handled = False
        End If
    End Sub

    ''' <summary>
    ''' The two boxes are kept in step on KeyUp rather than TextChanged. Setting Text from code
    ''' doesn't raise KeyUp, so the copy doesn't bounce back and forth. Typing in either box also
    ''' marks the finance region tab as edited.
    ''' </summary>
    Private Sub txtFinanceRegionReceiptPrinterCode_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtFinanceRegionReceiptPrinterCode.KeyUp
        ' Set sync the two currency boxes...
        txtTillCurrencySymbol.Text = txtFinanceRegionReceiptPrinterCode.Text
        _FinanceRegionTabEdited = True
    End Sub
    ''' <summary>
    ''' Mirror of the handler above, copying in the other direction.
    ''' </summary>
    Private Sub txtTillCurrencySymbol_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTillCurrencySymbol.KeyUp
        ' Set sync the two currency boxes...
        txtFinanceRegionReceiptPrinterCode.Text = txtTillCurrencySymbol.Text
        _FinanceRegionTabEdited = True
    End Sub

    ''' <summary>
    ''' Rebuilds the preview by turning each comma-separated number into a character with Chr, so
    ''' "65,66" shows "AB". An empty or non-numeric part makes Chr throw, and the empty Catch keeps
    ''' whatever was built before it. For example "65," shows "A", and an empty box leaves the
    ''' preview blank.
    ''' </summary>
    Private Sub txtFinanceRegionReceiptPrinterCode_TextChanged(sender As Object, e As EventArgs) Handles txtFinanceRegionReceiptPrinterCode.TextChanged
        Try
            lblFinanceRegionReceiptSymbolPreview.Text = ""
            For Each code In txtFinanceRegionReceiptPrinterCode.Text.Split(",")
                lblFinanceRegionReceiptSymbolPreview.Text &= Chr(code)
            Next
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Purchases tab - Default receipt type and pass default through to PO's"
    ''' <summary>
    ''' Repaints the purchase types grid so its display reflects the newly chosen default type.
    ''' </summary>
    Private Sub ddlPurchasesDefaultPurchaseTypeID_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlPurchasesDefaultPurchaseTypeID.SelectedValueChanged
        dgvPurchaseTypes.Refresh()
    End Sub
#End Region

#Region "Contacts Tab - Loyalty points"

    ''' <summary>
    ''' Every loyalty points input, its label and the points grid follow the enable checkbox.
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

#End Region

#Region "Point of sale - Pole display"
    ''' <summary>
    ''' Nothing is sent, and no message appears, when gPole is Nothing; send errors are shown with
    ''' the exception text.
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
    ''' Sends the idle text with True as the second argument, where the init command passes False.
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
#End Region

#Region "Orders Tab - Default order status"

    ''' <summary>
    ''' Manage which row is bold by setting the value in the default 
    ''' column to True when the ComboBox selection is changed.
    ''' </summary>
    ''' <remarks>
    ''' Manage which row is bold by setting the value in the default 
    ''' column to True when the ComboBox selection is changed.
    ''' Bold is defined in the property grid on the designer as a 
    ''' style trigger on the cells in the column.
    '''
    ''' To ensure that changes are not lost when the DataSource changes
    ''' the DataGridView now binds to a DataTable that will not be 
    ''' recreated on DataSource changes. This in turn enables us to then
    ''' reliably make changes to the DataSource alongside the DataTable.
    ''' </remarks>
    Private Sub ddlDefaultOrderStatus_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlDefaultOrderStatus.SelectedValueChanged
        ' The _Initialised guard stops selection changes during loading from rewriting
        ' DefaultType. Each live row first has DefaultType cleared, then set again only when its
        ' id matches the selection, so with unique ids at most one row ends up true. Deleted rows
        ' are skipped because reading fields of a deleted DataRow throws.
        If _Initialised Then
            'Loop through all rows and remove the Default status.
            For Each dr As DataRow In dtOrderStatuses.Rows
                If dr.RowState <> DataRowState.Deleted Then
                    dr(PropName(Of Boolean)(Function() OrderStatuses(0).DefaultType)) = False
                    If dr(PropName(Of Integer)(Function() OrderStatuses(0).OrderStatusId)) = ddlDefaultOrderStatus.SelectedValue Then
                        dr(PropName(Of Boolean)(Function() OrderStatuses(0).DefaultType)) = True
                    End If
                    'Reapply the font style to keep the grid formatting consistent:
                    OrderStatusDataGridDoFontStyle(dr(PropName(Of Integer)(Function() OrderStatuses(0).OrderStatusId)))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Finds the grid row whose first cell equals StatusId, skipping empty and DBNull cells such as
    ''' the new row. It resets the description cell to regular, then makes it bold for the default
    ''' status or italic for a system status, and marks either of those read-only. The default check
    ''' comes first, so a status that is both default and system shows bold. The font family and
    ''' size are taken from dgvOrderTypes' default style. Read-only is only ever switched on here,
    ''' never off.
    ''' </summary>
    Private Sub OrderStatusDataGridDoFontStyle(StatusId As Integer)
        Dim dr As DataGridViewRow = (From r As DataGridViewRow In dgvOrderStatuses.Rows
                 Where r.Cells(0).Value IsNot Nothing AndAlso r.Cells(0).Value IsNot System.DBNull.Value AndAlso CInt(r.Cells(0).Value) = StatusId Select r).FirstOrDefault
        With dgvOrderTypes.DefaultCellStyle
            Dim ft As New Drawing.Font(.Font.FontFamily, .Font.Size, Drawing.FontStyle.Regular)
            dr.Cells(1).Style.Font = ft
        End With
        If StatusId = ddlDefaultOrderStatus.SelectedValue Then
            With dgvOrderTypes.DefaultCellStyle
                Dim ft As New Drawing.Font(.Font.FontFamily, .Font.Size, Drawing.FontStyle.Bold)
                dr.Cells(1).Style.Font = ft
                dr.ReadOnly = True
            End With
        ElseIf IsSystemOrderStatus(StatusId) Then
            With dgvOrderTypes.DefaultCellStyle
                Dim ft As New Drawing.Font(.Font.FontFamily, .Font.Size, Drawing.FontStyle.Italic)
                dr.Cells(1).Style.Font = ft
                dr.ReadOnly = True
            End With
        End If
    End Sub
#End Region

#Region "Prevent closing until initialisation is complete"

    ''' <summary>
    ''' Cancels every close attempt until _Initialised is set, so the dialog can't be shut while it
    ''' is still loading.
    ''' </summary>
    Private Sub frmOptions_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If Not _Initialised Then
            e.Cancel = True
        End If
    End Sub

#End Region

#Region "Enable or disable PaymentSense controls based on ePOS checkbox"
    ''' <summary>
    ''' Every control in the PaymentSense panel follows the checkbox. Turning the option on without
    ''' a receipt printer shows a recommendation but doesn't undo the change. If the host address or
    ''' API key is empty, the terminal id label, list and refresh button are disabled again, since a
    ''' terminal can't be chosen without both.
    ''' </summary>
    Private Sub cbFinanceEnablePaymentSense_CheckedChanged(sender As Object, e As EventArgs) Handles cbFinanceEnablePaymentSense.CheckedChanged
        For Each ctl As Control In pnFinancePaymentSenseControls.Controls
            ctl.Enabled = cbFinanceEnablePaymentSense.Checked
        Next
        If cbFinanceEnablePaymentSense.Checked And Not cbEnableReceiptPrinter.Checked Then
            MessageBox.Show("In order to be able to print customer and merchant copies of card receipts, we recommend that you install and configure a receipt printer on this computer." & vbCrLf & vbCrLf & "You can configure your receipt printer on the 'Point of Sale->Printing' tab of this Options dialogue.", "No Receipt Printer Configured", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

        If cbFinanceEnablePaymentSense.Checked And (String.IsNullOrEmpty(txtFinancePaymentSenseHostAddress.Text) Or String.IsNullOrEmpty(txtFinancePaymentSenseAPIKey.Text)) Then
            lblPaymentSenseTerminalId.Enabled = False
            ddlPaymentSenseTerminalId.Enabled = False
            btnPaymentSenseRefresh.Enabled = False
        End If
    End Sub

    Private Sub txtFinancePaymentSenseHostAddress_TextChanged(sender As Object, e As EventArgs) Handles txtFinancePaymentSenseHostAddress.TextChanged
        ' Enables the terminal controls when host, key and the enable checkbox are all set, and
        ' disables them otherwise.
        If Not String.IsNullOrEmpty(txtFinancePaymentSenseHostAddress.Text) And Not String.IsNullOrEmpty(txtFinancePaymentSenseAPIKey.Text) And cbFinanceEnablePaymentSense.Checked Then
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

    ''' <summary>
    ''' Unlike the host address handler, this one only switches the terminal controls on; it has no
    ''' branch that disables them.
    ''' </summary>
    Private Sub txtFinancePaymentSenseAPIKey_TextChanged(sender As Object, e As EventArgs) Handles txtFinancePaymentSenseAPIKey.TextChanged
        If Not String.IsNullOrEmpty(txtFinancePaymentSenseHostAddress.Text) And Not String.IsNullOrEmpty(txtFinancePaymentSenseAPIKey.Text) And cbFinanceEnablePaymentSense.Checked Then
            lblPaymentSenseTerminalId.Enabled = True
            ddlPaymentSenseTerminalId.Enabled = True
            btnPaymentSenseRefresh.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Any answer other than No goes ahead with the dump.
    ''' </summary>
    Private Sub btnDumpImages_Click(sender As Object, e As EventArgs) Handles btnDumpImages.Click
        If (MessageBox.Show("Are you sure you want to dump all images to disk?", "Dump Images", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No) Then
            IXTETOR.Products.Info.Images.DumpImagesToDisk(Nothing)
        End If
    End Sub
#End Region

#Region "Purchases tab - validate purchase types"
    ''' <summary>
    ''' Description is checked first and the code only if the description passes, so a single
    ''' failure is handled per attempt. Setting Cancel keeps the user on the invalid row.
    ''' </summary>
    Private Sub dgvPurchaseTypes_RowValidating(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvPurchaseTypes.RowValidating
        'Validate description first; if this passes, we then validate code. 
        If Not ValidatePurchaseTypesDescriptionCell(e.RowIndex) Then
            e.Cancel = True
        ElseIf Not ValidatePurchaseTypesCodeCell(e.RowIndex) Then
            e.Cancel = True
        End If
    End Sub

#End Region

End Class
