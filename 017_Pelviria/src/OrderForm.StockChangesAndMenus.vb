' Handles the order form's product lines, stock changes, discounts, internal notes, lazily built
' tabs, job hours and toolbar and context menus. Product changes arrive either from the stock
' editor as form results or through the message bus as a price-change notice, and both paths
' rewrite the same grid row and then call UpdateTotals. Stock level changes recorded in
' _stockLevelChanges can be reversed with BackOutStockLevelChanges; ClearStockLevelChangeHistory
' empties that list and resets the status tracker. Many grid handlers return early while
' _disableDataGridChangeEvents is set, so bulk changes to the grid do not trigger them.
Imports AquilaControls
Imports Pelviria.Classes
Imports System.Data.SqlClient
Imports Pelviria.WinForms
Imports Pelviria.Pro.WPF.ViewModels.Products
Imports Pelviria.Pro.WPF.ViewModels.Orders
Imports Pelviria.Pro.WPF.Views.Orders
Partial Public Class OrderForm
    Inherits Classes.DpiAwareForm
    Implements Pelviria.MessageBus.IMessageBusSubscriber

#Region "Stock Change Handling (FrmStock initiated)"

    ''' <summary>
    ''' Adds one StockChanges row to the caller's dataset for each delivered order line whose SKU is
    ''' under stock control. Deleted lines count too, because a delivered line that is removed still
    ''' moved stock. A negative quantity is labelled as removal and zero or positive as addition:
    ''' Qty -2 gives "Remove from Stock", Qty 3 gives "Add to Stock". Every row added is flagged
    ''' Update = True.
    ''' </summary>
    Private Sub GetItemReceivedChanges(ByRef ds As dsStockChanges)

        For Each dr As DataRow In _dtOrderDetails.Rows

            Dim sku As String
            Dim qty As Integer
            Dim elementDescription As String
            Dim newRow As dsStockChanges.StockChangesRow

            Select Case dr.RowState
                Case DataRowState.Deleted
                    ' A deleted DataRow throws if its current version is read, so the status, SKU,
                    ' quantity and description all come from the Original version in this branch.
                    If dr("StatusId", DataRowVersion.Original) <> Global.IXTETOR.Orders.OrderDetails.OrderDetailStatuses.Delivered Then
                        Continue For
                    End If
                    sku = dr("StockCode", DataRowVersion.Original)
                    qty = dr("Quantity", DataRowVersion.Original)
                    elementDescription = dr("ElementDescription", DataRowVersion.Original)
                Case Else
                    If dr("StatusId") <> Global.IXTETOR.Orders.OrderDetails.OrderDetailStatuses.Delivered Then
                        Continue For
                    End If
                    sku = dr("StockCode")
                    qty = dr("Quantity")
                    elementDescription = dr("ElementDescription")
            End Select

            ' Lines for products without stock control are left out even when delivered.
            If IXTETOR.Products.StockControlEnabled(sku, Nothing) = False Then
                Continue For
            End If
            newRow = ds.StockChanges.NewRow
            newRow.Sku = sku
            newRow.Description = elementDescription
            newRow.Qty = qty
            If qty < 0 Then
                newRow.Direction = "Remove from Stock"
            Else
                newRow.Direction = "Add to Stock"
            End If
            newRow.Update = True
            ds.StockChanges.Rows.Add(newRow)
        Next

    End Sub


#End Region

    Private Sub DataGrid1_ReadOnlyChanged(sender As Object, e As EventArgs)
        If _disableDataGridChangeEvents Then
            Exit Sub
        End If
    End Sub

    Private Sub DataGrid1_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub BackOutStockLevelChanges()
        ' Reverses each recorded change by posting its quantity negated; a change of Qty 3 posts
        ' -3. The list is not emptied here, so running this twice without
        ' ClearStockLevelChangeHistory reverses the changes twice.
        For Each change As Pelviria.Pro.WPF.ViewModels.Orders.OrderDetailsProductsStockLevelsViewModel.StockLevelChange In _stockLevelChanges
            IXTETOR.Products.UpdateStockLevel(change.Sku, change.Qty * -1, True, Nothing)
        Next
    End Sub

    Private Sub ClearStockLevelChangeHistory()
        ' Also resets the status-change tracker, so the recorded changes and the tracked statuses
        ' are cleared together.
        _stockLevelChanges.Clear()
        _productsStockLevelsViewModel.OrderDetailStatusChangeTracker.ResetOrderDetailStatusChanges()
    End Sub

    Private Sub DataGrid1_DataError(sender As Object, e As Windows.Forms.DataGridViewDataErrorEventArgs)

    End Sub

#Region "Row Removed/Deleted Events"


    Private Sub DataGrid1_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs)
        If _disableDataGridChangeEvents Then
            Exit Sub
        End If
        Dim count As Integer = e.RowCount()
        ' Totals are recalculated before the sort-order reset, as soon as rows leave the grid.
        UpdateTotals()
        'loop through rows setting the sortorder column to a high value, the new value is automatically set when products are added
        For Each dr As DataRow In _dtOrderDetails.Rows
            If dr.RowState = DataRowState.Detached Then
                dr("SortOrder") = 99999
            End If
        Next
    End Sub

#End Region


    Private Sub lblDragProductsHere_DragDrop(sender As Object, e As DragEventArgs)

        Try
            If e.Data.GetDataPresent("System.Collections.ArrayList", False) = True Then

                ' Each dropped item is expected as a "Type:Value" string. Only the "Stock" type is
                ' acted on: "Stock:123" adds SKU 123. Other types are ignored. A value that is not
                ' a number makes CInt throw, which the catch reports.
                Dim itemsArrayList As ArrayList = e.Data.GetData("System.Collections.ArrayList")

                For Each item As Object In itemsArrayList
                    Dim i() As String = Split(item, ":")
                    Select Case i(0)
                        Case "Stock"
                            AddItemBySku(CInt(i(1)), True)
                    End Select
                Next

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub lblDragProductsHere_DragOver(sender As Object, e As DragEventArgs)
        Try
            ' Any drag over the label is accepted as a copy, whatever its data; DragDrop then
            ' filters the data.
            e.Effect = DragDropEffects.Copy
            Exit Sub
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#Region "Context/ToolStrip Menus"

    Private Sub tsbDeleteProduct_Click(sender As Object, e As EventArgs) Handles tsbDeleteProduct.Click
        DeleteProductFromOrder()
    End Sub

    Private Sub DataGrid1_RowHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs)

    End Sub

    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)


        Select Case e.KeyCode
            Case Keys.Delete

        End Select
    End Sub

    Private Sub tsbProductSearch_Click(sender As Object, e As EventArgs) Handles tsbProductSearch.Click
        ' Moving focus to the SKU box and straight back makes the focused text box raise its leave
        ' and validation events, so the text being typed is committed before the picker opens.
        If txtComments.Focused = True Then
            txtSKU.Focus()
            txtComments.Focus()
        End If
        If txtCustomerRef.Focused = True Then
            txtSKU.Focus()
            txtCustomerRef.Focus()
        End If

        Dim smpf As New frmOrderStockPicker
        ' The picker is opened in trade mode when the order is a trade sale.
        smpf.TradeMode = cbTradeSale.Checked
        smpf.Owner = Me

        If smpf.ShowDialog() = Windows.Forms.DialogResult.OK Then
            AddItemBySku(smpf.SKU, True)
        End If

        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
        ' after its SKU has been read.
        smpf.Dispose()

    End Sub

#End Region

    Private Sub DataGrid1_DoubleClick(sender As Object, e As EventArgs)
        Dim mevent As MouseEventArgs = e
        If mevent.Button = Windows.Forms.MouseButtons.Left Then
        End If


    End Sub

    ''' <summary>
    ''' The message argument is not read; parm must be a price-change notice, and any other type
    ''' fails the cast and reaches the catch. The result is written to _rowToUpdate, so that row
    ''' must be set before the notice arrives.
    ''' </summary>
    Public Overloads Sub Update(message As String, parm As Object) Implements Pelviria.MessageBus.IMessageBusSubscriber.Update
        Try
            ' On a completed order the notice is refused with a warning and the row is left
            ' untouched.
            If _isOrderComplete Then
                System.Windows.MessageBox.Show("This order is complete and any changes you made to the product have not been copied to the order." & vbNewLine & vbNewLine & "If you want to edit this product as it appears on the order you will need to change the order to an active status such as 'In Progress' first.", "Cannot Change Completed Order", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Exclamation)
                Exit Sub
            End If

            Dim priceChange As ProductViewModel.ProductPriceChangeNotificationDto = parm
            Dim applyToThisOrderOnly As Boolean = False
            Dim applyProductPrices As Boolean = False

            ' A price change is applied either to this order alone or from the saved product. When
            ' no price changed, both flags stay False and only the manufacturer, description and
            ' allocatable columns are refreshed.
            If priceChange.PriceChanged Then
                If priceChange.ApplyChangesToThisOrderOnly Then
                    applyToThisOrderOnly = True
                Else
                    applyProductPrices = True
                End If
            End If

            _rowToUpdate.BeginEdit()

            Dim product As IXTETOR.db.Product = priceChange.Product

            If applyProductPrices Then
                ' With no retail margin the unit price falls back to cost price; otherwise it is
                ' the cost price marked up by the margin and rounded, excluding tax.
                If Not product.RetailMargin.HasValue Then
                    _rowToUpdate("UnitPrice") = product.CostPrice
                Else
                    _rowToUpdate("UnitPrice") = IXTETOR.Maths.RoundedExTaxPrice(product.CostPrice, product.RetailMargin)
                End If
                ' On a trade sale the trade price overwrites the margin-based price that was just
                ' set.
                If cbTradeSale.Checked Then
                    _rowToUpdate("UnitPrice") = priceChange.TradePriceExVat
                End If
                _rowToUpdate("BuyPrice") = product.CostPrice
            End If

            If applyToThisOrderOnly Then
                ' For this order only, the notice's own cost, trade and retail prices are used
                ' instead of the product's saved ones.
                _rowToUpdate("BuyPrice") = priceChange.CostPrice
                If cbTradeSale.Checked Then
                    _rowToUpdate("UnitPrice") = priceChange.TradePriceExVat
                Else
                    _rowToUpdate("UnitPrice") = priceChange.RetailPriceExVat
                End If
            End If

            _rowToUpdate("Manufacturer") = IXTETOR.Manufacturers.Name(product.ManufacturerId.Value, Nothing)
            _rowToUpdate("ElementDescription") = product.Description
            ' A product with no Allocatable value is stored as not allocatable.
            If Not product.Allocatable.HasValue Then
                _rowToUpdate("Allocatable") = False
            Else
                _rowToUpdate("Allocatable") = product.Allocatable
            End If

            ' EndEdit commits all column changes at once, so UpdateTotals after it sees the new
            ' prices.
            _rowToUpdate.EndEdit()
            UpdateTotals()

        Catch ex As Exception
            MessageBox.Show("Could not refresh product row." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same price rules as Update, but takes the prices from the stock editor's results
    ''' and reloads the product by SKU to get its cost price, margin, manufacturer and description.
    ''' </summary>
    Private Sub UpdateProductRow(sku As Integer, ByRef rowToUpdate As DataRowView, productEditResults As frmStock.ProductEditFormResults)
        Try
            Dim applyToThisOrderOnly As Boolean = False
            Dim applyProductPrices As Boolean = False

            If productEditResults.PriceChanged Then
                If productEditResults.ApplyChangesToThisOrderOnly Then
                    applyToThisOrderOnly = True
                Else
                    applyProductPrices = True
                End If
            End If

            rowToUpdate.BeginEdit()

            Dim product As IXTETOR.db.Product = IXTETOR.Products.Product(sku, Nothing)

            If applyProductPrices Then
                If Not product.RetailMargin.HasValue Then
                    rowToUpdate("UnitPrice") = product.CostPrice
                Else
                    rowToUpdate("UnitPrice") = IXTETOR.Maths.RoundedExTaxPrice(product.CostPrice, product.RetailMargin)
                End If
                If cbTradeSale.Checked Then
                    rowToUpdate("UnitPrice") = productEditResults.TradePriceExVAT
                End If
                rowToUpdate("BuyPrice") = product.CostPrice
            End If

            If applyToThisOrderOnly Then
                rowToUpdate("BuyPrice") = productEditResults.CostPrice
                If cbTradeSale.Checked Then
                    rowToUpdate("UnitPrice") = productEditResults.TradePriceExVAT
                Else
                    rowToUpdate("UnitPrice") = productEditResults.RetailPriceExVAT
                End If
            End If

            rowToUpdate("Manufacturer") = IXTETOR.Manufacturers.Name(product.ManufacturerId.Value, Nothing)
            rowToUpdate("ElementDescription") = product.Description
            If Not product.Allocatable.HasValue Then
                rowToUpdate("Allocatable") = False
            Else
                rowToUpdate("Allocatable") = product.Allocatable
            End If

            rowToUpdate.EndEdit()
            UpdateTotals()

        Catch ex As Exception
            MessageBox.Show("Could not refresh product row." & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

    Private Sub ReprintLastReceiptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ReprintLastReceiptToolStripMenuItem.Click
        ' Prints nothing when no receipt has been stored yet. Whether a preview is forced comes
        ' from the EPOS configuration.
        If Globals.gReceipt IsNot Nothing Then
            Globals.gReceipt.Print(IXTETOR.Config.EPOS.ReceiptPrinterForcePreview, False)
        End If
    End Sub

    Private Sub FlashCommentsTextBox()
        txtComments.Focus()
        txtComments.BackColor = Color.Khaki
        ' DoEvents lets the form repaint so the khaki colour shows before the timer starts.
        Application.DoEvents()
        Timer1.Interval = 50
        ' After 50 ms Timer1_Tick turns the box white again and stops the timer, so each call
        ' gives one short flash.
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        txtComments.BackColor = Color.White
    End Sub

    Private Sub tsbDiscount_Click(sender As Object, e As EventArgs) Handles tsbDiscount.Click

        ' Users without the order-discount permission cannot even open the discount dialog.
        If Not IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, Pelviria.Shared.Permissions.AllowUserGiveOrderDiscounts) Then
            MessageBox.Show("You do not have permission to view or edit discounts for an order.", "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim totaliser As IXTETOR.Orders.Totaliser = GetTotaliser()
        ' A loyalty discount chosen here and not saved yet is the order's current one.
        Dim loyaltyPointsDiscount As Object = If(-_loyaltyDiscountToApply, totaliser.LoyaltyPointsDiscountGrossTotal())
        Dim fixedDiscount, percentageDiscount, availableLoyaltyValue As Object
        Dim discountViewModel As DiscountFormViewModel
        Dim loyaltyAmount As Decimal

        ' Missing fixed and percentage discounts are treated as 0, so the comparisons after the
        ' dialog work on numbers.
        fixedDiscount = If(_order.DbOrder.DiscountFixedGross, 0)
        percentageDiscount = If(_order.DbOrder.DiscountPercentageGross, 0)
        availableLoyaltyValue = IXTETOR.Discount.LoyaltyPoints.AvailableLoyaltyPointsMoneyValue(_customerNo, Nothing)

        discountViewModel = New DiscountFormViewModel(fixedDiscount, percentageDiscount, loyaltyPointsDiscount, availableLoyaltyValue, totaliser.GrossTotal(True), IXTETOR.Config.DiscountLoyaltyPointsEnabled)

        ' ShowDialog returns a nullable Boolean, and this test passes only when it is True; False
        ' or no result leaves the order as it was.
        If Not New DiscountForm(discountViewModel).ShowDialog() = False Then

            _order.DbOrder.DiscountFixedGross = discountViewModel.FixedOrderDiscount
            _order.DbOrder.DiscountPercentageGross = discountViewModel.PercentageOrderDiscount
            loyaltyAmount = discountViewModel.LoyaltyPointsDiscountAmount.Value

            ' The loyalty discount is held as a negative amount while the dialog works with a
            ' positive one, hence the * -1. For example, with a stored -5 and a new choice of 8, 8
            ' <> 5, so the new amount is queued.
            If discountViewModel.LoyaltyPointsDiscountAmount <> loyaltyPointsDiscount * -1 Then
                ' The loyalty lines are worked out from the order's lines once they are saved, so the
                ' discount waits for the save (SaveOrderChanges) and the lines stay as the user left them.
                _loyaltyDiscountToApply = loyaltyAmount
                OrderHasChanges = True
                ' The points for the previous discount are credited back to the customer before
                ' the points for the new amount are deducted, so the balance reflects only the
                ' current choice. With 5 before and 8 now, points worth 5 are returned and points
                ' worth 8 are taken.
                Dim previousPoints As Object = IXTETOR.Discount.LoyaltyPoints.MoneyValueToPoints(loyaltyPointsDiscount * -1, Nothing)
                IXTETOR.Discount.LoyaltyPoints.Add(_customerNo, previousPoints, Nothing)
                IXTETOR.Discount.LoyaltyPoints.DeductPoints(_customerNo, IXTETOR.Discount.LoyaltyPoints.MoneyValueToPoints(loyaltyAmount, Nothing), Nothing)
            End If

            ' Totals and the orders list are refreshed only if the loyalty, fixed or percentage
            ' discount actually changed.
            If discountViewModel.LoyaltyPointsDiscountAmount <> loyaltyPointsDiscount * -1 Or discountViewModel.FixedOrderDiscount <> fixedDiscount Or discountViewModel.PercentageOrderDiscount <> percentageDiscount Then
                UpdateTotals()
                If Globals.OrdersForm IsNot Nothing AndAlso Not Globals.OrdersForm.IsDisposed Then
                    ' The orders list is refreshed only while its form exists and has not been
                    ' disposed.
                    Globals.OrdersForm.ResetListView()
                End If
            End If

        End If

    End Sub

    Private Sub AddInternalNote()

        ' Notes can be added only to an order that has been saved (OrderNo > 0) and has no unsaved
        ' changes; otherwise the user is asked to apply the changes first.
        If OrderNo > 0 And DataChanged() = False Then

            Dim _frmAddComment As New frmAddOrderComment
            _frmAddComment.Owner = Me
            _frmAddComment.OrderNo = OrderNo


            If _frmAddComment.ShowDialog = Windows.Forms.DialogResult.OK Then
                _internalNotesChanged = True
                ' The new text is appended to the existing private comments and never replaces
                ' them.
                _order.DbOrder.PrivateComments &= _frmAddComment.Comments

                'Send email
                If _frmAddComment.ListView1.CheckedItems.Count > 0 Then

                    Dim body As String
                    body = String.Empty
                    body &= _frmAddComment.Comments
                    body &= vbNewLine & vbNewLine
                    body &= "This is an automated email, please do not reply." & vbNewLine & vbNewLine

                    Dim recipients As New List(Of String)

                    ' An email is sent only when items are checked in the dialog's list and it
                    ' returned at least one recipient. The subject names the user, the order
                    ' number, the customer label and the order comments.
                    If _frmAddComment.Recipients IsNot Nothing AndAlso _frmAddComment.Recipients.Count > 0 Then

                        recipients.AddRange(_frmAddComment.Recipients.Cast(Of String)())

                        _emailDynamic.Send(body, _frmAddComment.Username & " added notes to order " & OrderNo & " (" & lblCustomer.Text & " - " & txtComments.Text & ")", recipients)

                    End If

                End If

                ' Once there is note text, the tab shows its marker image and the panel prompting
                ' for a first note is hidden.
                If txtInternalNotes.Text <> String.Empty Then
                    tpInternalNotes.ImageIndex = 0
                    pnAddInternalNote.Visible = False
                End If

            End If
            _frmAddComment.Dispose()

        Else
            MessageBox.Show("Please apply changes to this order before adding internal notes", "Add Internal Notes", MessageBoxButtons.OK, MessageBoxIcon.Warning)

        End If

    End Sub


    Private Sub btnEditComment_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub btnEditComment_MouseMove(sender As Object, e As MouseEventArgs)
        ' _noteEditing is True while the mouse is over the edit-comment button and goes back to
        ' False when it moves over a grid cell.
        _noteEditing = True
    End Sub

    Private Sub DataGrid1_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs)
        _noteEditing = False
    End Sub

    Private Sub DataGrid1_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs)
        If _disableDataGridChangeEvents Then
            Exit Sub
        End If
        Console.WriteLine("DataGrid1_ColumnWidthChanged")
    End Sub

    Private Sub tsbHelp_Click(sender As Object, e As EventArgs) Handles tsbHelp.Click
        PelviriaHelpButton.LaunchHelp("https://www.vendor.example/Help/orders_and_quotes_raising_a_new_order")
    End Sub

#Region "Lazy Loading Tabs"

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged

        ' Tab changes while the form is still initialising are ignored.
        If Not _initialised Then Exit Sub

        Dim initialiser As TabInitialiser = Nothing

        ' Each tab gets its initialiser only while its flag is False. This handler does not set
        ' the flag, so the called routine controls whether the tab is built again on a later
        ' visit.
        If TabControl1.SelectedTab Is tpSchedule Then
            If _scheduleTabInitialised = False Then
                initialiser = New TabInitialiser(AddressOf ConfigureScheduleTab)
            End If

        ElseIf TabControl1.SelectedTab Is tpAssignments Then
            If _jobAssignmentsTabInitialised = False Then
                initialiser = New TabInitialiser(AddressOf PopulateJobAssignmentListView)
            End If

        ElseIf TabControl1.SelectedTab Is tpBilling Then
            If _paymentTabInitialised = False Then
                initialiser = New TabInitialiser(AddressOf InitialiseBillingTab)
            End If
        ElseIf TabControl1.SelectedTab Is tpDocuments Then
            If _dmsTabInitialised = False Then
                initialiser = New TabInitialiser(AddressOf InitialiseDms)
            End If
        ElseIf TabControl1.SelectedTab Is tpHours Then
            If _jobHoursInitalised = False Then
                initialiser = New TabInitialiser(AddressOf PopulateJobHours)
            End If
        End If


        Try
            ' Exit Sub inside the Try still runs the Finally, so resetting the cursor when there
            ' is nothing to initialise does no harm.
            If initialiser Is Nothing Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            initialiser.Invoke()
        Finally
            ' The default cursor comes back even when an initialiser throws.
            Me.Cursor = Cursors.Default
        End Try

    End Sub



#End Region

    Private Sub tsddbPrint_DropDownOpening(sender As Object, e As EventArgs) Handles tsddbPrint.DropDownOpening
        Try

            ' The menu counts as built once it holds more than two items, so PopulatePrintMenu
            ' runs only on the first opening.
            If tsddbPrint.DropDownItems.Count > 2 Then
                'already built
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor

            PopulatePrintMenu()

        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub dgvJobHours_RowValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgvJobHours.RowValidated
        Try
            ' Count - 1 > 0 requires at least two rows, the grid's new-entry row included, before
            ' anything is checked.
            If dgvJobHours.Rows.Count - 1 > 0 Then
                ' Only the start and end date columns are checked. An unreadable date is cleared
                ' and the method exits before the total is recalculated.
                If e.ColumnIndex = 1 Or e.ColumnIndex = 2 Then 'start/end date column
                    Dim row As DataGridViewRow = dgvJobHours.Rows(e.RowIndex)
                    Dim dateValue As Object = row.Cells(e.ColumnIndex).Value
                    If dateValue IsNot Nothing Then
                        If Not IXTETOR.Helpers.IsDate(dateValue) Then
                            MessageBox.Show("Date/Time value not recognised. Correct format is dd/mm/yy hh:mm", "Format Error", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            row.Cells(e.ColumnIndex).Value = String.Empty
                            Exit Sub
                        End If
                    End If
                End If
                ' Other columns, and dates that pass the check, lead straight to a fresh total.
                CalculateJobHoursTotal()
            End If

        Catch ex As Exception
            ' Any error during the check is reported with the same date-format message.
            MessageBox.Show("Date/Time value not recognised. Correct format is dd/mm/yy hh:mm", "Format Error", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try

    End Sub

    Public Sub CalculateJobHoursTotal()

        If dgvJobHours Is Nothing Then
            Exit Sub
        End If

        ' Count - 1 < 0 means the grid has no rows at all, so the label is left unchanged.
        If dgvJobHours.Rows.Count - 1 < 0 Then
            Exit Sub
        End If

        Dim runningTotal As Decimal = 0

        For Each row As DataGridViewRow In dgvJobHours.Rows
            Dim startDate As Object = row.Cells(1).Value
            Dim endDate As Object = row.Cells(2).Value
            ' A row adds to the total only when both cells hold recognisable dates. For 09:00 to
            ' 17:30 it writes 8.5 into column 3 and adds 8.5 to the total; rows with a missing or
            ' bad date add nothing and keep their old hours cell.
            If startDate IsNot Nothing And endDate IsNot Nothing Then
                If IXTETOR.Helpers.IsDate(startDate) And IXTETOR.Helpers.IsDate(endDate) Then
                    row.Cells(3).Value = CType(endDate, Date).Subtract(CType(startDate, Date)).TotalHours
                    runningTotal += CType(endDate, Date).Subtract(CType(startDate, Date)).TotalHours
                End If
            End If

        Next
        ' The total is shown to two decimals, for example "Total Hours 8.50".
        lblTotalHours.Text = "Total Hours " & runningTotal.ToString("N2")
        ' The label is placed so that its right edge lines up with the widths of the first four
        ' columns, plus a fixed offset.
        lblTotalHours.Left = dgvJobHours.Columns(0).Width + dgvJobHours.Columns(1).Width + dgvJobHours.Columns(2).Width + dgvJobHours.Columns(3).Width - lblTotalHours.Width + 41

    End Sub

    Private Sub ddlTaxCalculationMode_SelectedValueChanged(sender As Object, e As EventArgs) Handles ddlTaxCalculationMode.SelectedValueChanged
        ' Changes made while the form is initialising are ignored; afterwards the mode is copied
        ' to the order and to the products view model before totals are recalculated, so both
        ' compute with the same method.
        If Not _initialised Then Exit Sub
        _order.DbOrder.TaxCalculationMethod = ddlTaxCalculationMode.SelectedValue
        _orderDetailsProductsView.ViewModel.TaxCalculationMode = _order.DbOrder.TaxCalculationMethod
        UpdateTotals()
    End Sub

    Private Sub DataGrid1_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs)
        If _disableDataGridChangeEvents Then
            Exit Sub
        End If
        ' When no non-loyalty products remain, every row not already deleted is deleted, so
        ' leftover loyalty lines do not stay on an empty order.
        If NonLoyaltyProductsCount() = 0 Then
            'delete loyalty rows
            For i As Integer = _dtOrderDetails.Rows.Count - 1 To 0 Step -1
                Dim dr As DataRow = _dtOrderDetails.Rows(i)
                If dr.RowState = DataRowState.Deleted Then
                    Continue For
                End If
                dr.Delete()
            Next
        End If
    End Sub

    Private Sub cbInvoiced_CheckedChanged(sender As Object, e As EventArgs) Handles cbInvoiced.CheckedChanged

        UpdateTitleText()

    End Sub

    Private Sub dtInvoiced_Enter(sender As Object, e As EventArgs) Handles dtInvoiced.Enter
        ' The date held on entry is what a refused Delete restores.
        _invoicedValue = dtInvoiced.Value
    End Sub

    Private Sub dtInvoiced_KeyUp(sender As Object, e As KeyEventArgs) Handles dtInvoiced.KeyUp

        If e.KeyCode = System.Windows.Forms.Keys.Delete Then
            ' Confirming clears the invoiced state: the picker is disabled and the checkbox
            ' unchecked, which in turn updates the title. Refusing puts the entry-time date back.
            If MessageBox.Show("Are you sure you want to un-mark this order as invoiced?", "Invoice Customer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                dtInvoiced.Enabled = False
                cbInvoiced.Checked = False
            Else
                dtInvoiced.Value = _invoicedValue
            End If
        End If

    End Sub

    Private Sub DataGrid1_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs)
        Console.WriteLine("DataGrid1_CellMouseDown")
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim newSelectedRowIndex = e.RowIndex
        End If
    End Sub

    Private Sub cxmDeleteProduct_Click(sender As Object, e As EventArgs) Handles cxmDeleteProduct.Click
        DeleteProductFromOrder()
    End Sub

    Private Sub DeleteProductFromOrder()

        ' Both the toolbar button and the context menu come here; the view model does the actual
        ' removal.
        If _orderDetailsProductsView.ViewModel.SelectedOrderDetail Is Nothing Then
            MessageBox.Show("No product selected", "Delete Selected Product", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        _orderDetailsProductsView.ViewModel.DeleteOrderDetail(_orderDetailsProductsView.ViewModel.SelectedOrderDetail)

    End Sub

    Private Sub AutoStockControlToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoStockControlToolStripMenuItem.Click

        ' The status is read from the combo box, so auto stock control follows the status shown on
        ' screen even if it has not been saved yet.
        If Not IXTETOR.Orders.Statuses.IsActive(cbxStatus.SelectedValue, Nothing) Then
            System.Windows.MessageBox.Show("You can only do auto stock control on an order with an active status such as 'In Progress' etc...", "Auto Stock Control", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Information)
            Exit Sub
        End If
        ' The view model's LostFocus runs before auto stock control, so whatever it does when
        ' focus leaves happens first.
        _orderDetailsProductsView.ViewModel.LostFocus()
        _orderDetailsProductsView.ViewModel.DoAutoStockControl()

    End Sub

    Private Sub EnableAutoPurchaseMenuItem_Click(sender As Object, e As EventArgs) Handles EnableAutoPurchaseMenuItem.Click
        ' The menu item is toggled by hand, and the new state is written to the order and passed
        ' to the view model so all three agree.
        EnableAutoPurchaseMenuItem.Checked = Not EnableAutoPurchaseMenuItem.Checked
        _order.DbOrder.AutoPurchase = EnableAutoPurchaseMenuItem.Checked
        _orderDetailsProductsView.ViewModel.UpdateAutoPurchasing(_order.DbOrder.AutoPurchase)
    End Sub

End Class
