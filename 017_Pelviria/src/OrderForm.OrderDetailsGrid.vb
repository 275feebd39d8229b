' Holds the OrderForm code for the order-lines grid: it keeps line tax codes consistent with the
' user's VAT registration, computes line totals, and polices status changes and deletions of order
' lines. A status edit arrives as the grid row, whose StatusId cell still holds the old status,
' plus the combo editing control holding the new choice. HandleOrderDetailStatusChange classifies
' the move with IsOrderDetailStatusInState. It then either resets the combo to the old status, or
' calls OrderDetails.UpdateStatus and Products.UpdateStockLevel and logs the movement in the view
' model's status tracker and _stockLevelChanges. Deletions pass through UserCanDeleteRow, which
' queues allocations of saved lines in _deletedAllocations. Several methods index _dtOrderDetails
' by grid row index, and _disableDataGridChangeEvents switches off the validating and deleting
' checks.
Imports System.Data.SqlClient
Imports IXTETOR
Imports IXTETOR.Config.Products
Imports IXTETOR.Orders
Imports IXTETOR.Orders.OrderDetails
Imports Pelviria.Pro.WPF.Views.Orders.OrderEditor
Imports Pelviria.MessageBus
Imports Pelviria.Classes

Partial Public Class OrderForm
    Inherits DpiAwareForm
    Implements IMessageBusSubscriber

    ''' <summary>
    ''' Declared WithEvents so handlers can subscribe with Handles to whichever grid editing control
    ''' is assigned; a combo editing control of this type is what HandleOrderDetailStatusChange
    ''' reads the newly chosen status from.
    ''' </summary>
    Private WithEvents _dgvTaxCombo As DataGridViewComboBoxEditingControl
    Private WithEvents _dgvStatusCombo As DataGridViewComboBoxEditingControl
    Private WithEvents _dgvText As DataGridViewTextBoxEditingControl

    ''' <summary>
    ''' Setting each item's Checked raises lvAssignUsers_ItemChecked once per item, so a select-all
    ''' also marks the assignments as changed once the job assignments tab is initialised; nothing
    ''' happens while _initialised is False.
    ''' </summary>
    Private Sub cbSelectAllAssignedUsers_CheckedChanged(sender As Object, e As EventArgs) Handles cbSelectAllAssignedUsers.CheckedChanged
        If _initialised Then
            For Each lvItem As ListViewItem In lvAssignUsers.Items
                lvItem.Checked = cbSelectAllAssignedUsers.Checked
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only checks made after the job assignments tab has finished initialising count as user
    ''' changes; checks set while that flag is False leave _assignedUsersChanged untouched.
    ''' </summary>
    Private Sub lvAssignUsers_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvAssignUsers.ItemChecked
        If _jobAssignmentsTabInitialised = True Then
            _assignedUsersChanged = True
        End If
    End Sub

    Private Sub HasTaxRateChanged()
    End Sub

    ''' <summary>
    ''' Compares the lines with _isVatRegistered and prompts on the first conflicting line only:
    ''' registered users are warned about lines with TaxId 1, unregistered users about lines with
    ''' any other TaxId. Returns True only when the user accepts and every line has been reset to
    ''' the default tax code; a No answer, a table with no conflicts or a Nothing table returns
    ''' False.
    ''' </summary>
    Private Function HasVatRegistrationStatusChanged() As Boolean
        If _dtOrderDetails Is Nothing Then Return False
        For Each datarow As DataRow In _dtOrderDetails.Rows
            If _isVatRegistered Then 'If the user is VAT registered, the order items must use the VAT code, otherwise they are not vat registered or wouldn't even be asking
                ' If(value, -1) falls back to -1 only when the cell value is Nothing, so such a
                ' line never matches TaxId 1 here but does count as a conflict in the unregistered
                ' branch.
                If If(datarow("TaxId"), -1) = 1 Then
                    'The user is VAT registered but the order items do not use the VAT code - a conflict
                    Dim confirmSetToDefault As DialogResult

                    ' Set before the dialog, so the flag records that a warning was shown
                    ' whichever button is pressed.
                    _vatWarningPromptAlreadyGiven = True
                    confirmSetToDefault = MessageBox.Show("This order contains products that have a VAT rating of 'Not VAT Registered'," _
                                             & "however your VAT status is set to 'VAT Registered'." + ControlChars.NewLine + ControlChars.NewLine _
                                             & "Would you like to update all products on this order to use your default VAT rate?", "Possible VAT Status Conflict", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If confirmSetToDefault = DialogResult.Yes Then
                        UpdateOrderElementsToDefaultTaxCode()
                        Return True
                    Else
                        ' Exit For stops at the first refusal, so one call shows at most one
                        ' prompt however many lines conflict.
                        Exit For
                    End If
                End If
            Else 'If the user is not VAT registered, the order items must not use the VAT code, otherwise they are VAT registered or wouldn't be asking
                If Not (If(datarow("TaxId"), -1) = 1) Then
                    'The user is not VAT registered but the order items use do not use the VAT code (they should be not vat) - prompt to remove - this is a conflict
                    Dim confirmSetToDefault As DialogResult
                    _vatWarningPromptAlreadyGiven = True
                    confirmSetToDefault = MessageBox.Show("This order contains products that are VAT rated, however your VAT status is set to 'Not VAT Registered'." + ControlChars.NewLine + ControlChars.NewLine + "Would you like to remove the VAT from all products in this order?", "Possible VAT Status Conflict", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If confirmSetToDefault = DialogResult.Yes Then
                        ' Both branches apply the same default tax code, whatever Tax.Default
                        ' returns, and accepting changes every line, not just the conflicting one.
                        UpdateOrderElementsToDefaultTaxCode()
                        Return True
                    Else
                        'Do nothing but skip future warnings
                        _userIsNotVatRegdButOrderItemsHaveVat = True
                        ' Unlike the registered branch, a refusal here also records
                        ' _userIsNotVatRegdButOrderItemsHaveVat before leaving the loop.
                        Exit For
                    End If
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Refreshes each line's stored TaxRate from the rate looked up for its TaxId; every row must
    ''' hold a TaxId that CInt can convert, and _dtOrderDetails must not be Nothing, since For Each
    ''' over its Rows would throw.
    ''' </summary>
    Private Sub UpdateOrderTaxRates()
        For Each dtOrderDetailRow As DataRow In _dtOrderDetails.Rows

            dtOrderDetailRow("TaxRate") = Global.IXTETOR.Tax.Rate(CInt(dtOrderDetailRow("TaxId")), Nothing).Rate

        Next
    End Sub

    Private Sub UpdateOrderElementsToDefaultTaxCode()
        ' The default rate and id are fetched once before the loop, so all lines get the same pair
        ' and the lookups are not repeated per row.
        Dim defaultTaxRate As Decimal = CType(Global.IXTETOR.Tax.DefaultRate(Nothing), Decimal)
        Dim defaultTaxRateId As Integer = Global.IXTETOR.Tax.[Default](Nothing)

        For Each dtOrderDetailRow As DataRow In _dtOrderDetails.Rows
            dtOrderDetailRow("TaxRate") = defaultTaxRate
            dtOrderDetailRow("TaxId") = defaultTaxRateId
            ' EndEdit commits both assignments on each row before UpdateTotals runs once after the
            ' loop.
            dtOrderDetailRow.EndEdit()
        Next
        UpdateTotals()
    End Sub

    ''' <summary>
    ''' Pressing Delete refreshes the totals when the key is released, and Handled stops further
    ''' processing of that key.
    ''' </summary>
    Private Sub DataGrid1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyData = Keys.Delete Then
            UpdateTotals()
            e.Handled = True
        End If
    End Sub

    Private Sub DataGrid1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
    End Sub

    ''' <summary>
    ''' Classifies a proposed status change: the old status comes from the row's StatusId cell, the
    ''' new one from the combo's selected StatusData. FromAndTo needs old = fromState and new =
    ''' toState; FromNotTo needs old = fromState and new &lt;&gt; toState; ToNotFrom needs old
    ''' &lt;&gt; fromState and new = toState. Callers pass one status twice for the Not patterns,
    ''' e.g. (Returned, Returned, FromNotTo) is True for Returned to Picking and False for Returned
    ''' to Returned.
    ''' </summary>
    Private Function IsOrderDetailStatusInState(ByVal fromState As OrderDetailStatuses, ByVal toState As OrderDetailStatuses, ByVal fromControl As DataGridViewRow, ByVal toControl As DataGridViewComboBoxEditingControl, ByVal patternMatcher As MatchPattern) As Boolean
        ' With nothing selected no pattern can match, so callers treat the change as unclassified.
        If CType(toControl.SelectedItem, OrderDetails.StatusData) Is Nothing Then Return False

        Dim fromStatus As OrderDetailStatuses = CType(fromControl.Cells("StatusId").Value, OrderDetailStatuses)
        Dim toStatus As OrderDetailStatuses = CType(CType(toControl.SelectedItem, OrderDetails.StatusData).StatusId, OrderDetailStatuses)

        ' Any other MatchPattern value falls through to False.
        Select Case patternMatcher
            Case MatchPattern.FromAndTo
                If fromStatus = fromState And toStatus = toState Then Return True

            Case MatchPattern.FromNotTo
                If fromStatus = fromState And toStatus <> toState Then Return True

            Case MatchPattern.ToNotFrom
                If fromStatus <> fromState And toStatus = toState Then Return True

        End Select
        Return False
    End Function

    ''' <summary>
    ''' Checks a status chosen in the combo against the row's current status in a fixed order:
    ''' Returned to Delivered is refused, then leaving Returned, entering Returned, entering
    ''' Delivered, and finally leaving Delivered. A refusal resets the combo's SelectedValue to the
    ''' old id. Each stock movement uses the Quantity cell as it stands at that moment, and the same
    ''' signed amount is recorded in _stockLevelChanges.
    ''' </summary>
    Private Sub HandleOrderDetailStatusChange(ByRef fromControl As DataGridViewRow, ByRef toControl As DataGridViewComboBoxEditingControl)
        ' Status ids for Returned and Delivered. UserCanDeleteRow also checks for Delivered.
        Dim returned As Integer = OrderDetailStatuses.Returned, delivered As Integer = OrderDetailStatuses.Delivered
        ' Both ids are read before any branch runs, so reverting with fromId restores the status
        ' the row held when the edit began.
        Dim fromId As Integer, toId As Integer
        fromId = CType(fromControl.Cells("StatusId").Value, Integer)
        toId = CType(toControl.SelectedItem, OrderDetails.StatusData).StatusId

        If IsOrderDetailStatusInState(CType(returned, OrderDetailStatuses), CType(delivered, OrderDetailStatuses), fromControl, toControl, MatchPattern.FromAndTo) Then
            MessageBox.Show("You cannot change a product from 'Returned' to 'Delivered'." + ControlChars.NewLine + ControlChars.NewLine + "First change the product to another status such as 'Picking' or  'Waiting to Go' and then change the product status to 'Delivered'.", "Cannot Deliver Returned Product", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Resetting the combo to fromId is how every refusal in this method undoes the user's
            ' pick.
            toControl.SelectedValue = fromId
            Exit Sub

        ElseIf IsOrderDetailStatusInState(CType(returned, OrderDetailStatuses), CType(returned, OrderDetailStatuses), fromControl, toControl, MatchPattern.FromNotTo) Then
            ' Leaving Returned writes the new status into the cell and flips the quantity's sign,
            ' e.g. -3 becomes 3, reversing the negation applied when the line entered Returned.
            fromControl.Cells("StatusId").Value = toControl.SelectedValue
            fromControl.Cells("Quantity").Value = fromControl.Cells("Quantity").Value * -1
            Exit Sub

        ElseIf IsOrderDetailStatusInState(CType(returned, OrderDetailStatuses), CType(returned, OrderDetailStatuses), fromControl, toControl, MatchPattern.ToNotFrom) Then
            ' Only a line that was Delivered is offered a restock, and only outside manual stock
            ' mode with an allocatable product; every other way into Returned just gets its
            ' quantity negated below.
            If fromId = delivered Then
                If _stockControlMode <> StockControlModes.scmManual AndAlso _productsStockLevelsViewModel.IsProductAllocatable(fromControl.Index) Then
                    Select Case MessageBox.Show("You are setting this product to be 'Returned'." + ControlChars.NewLine + ControlChars.NewLine + "Do you want to add the returned product back into stock?" + ControlChars.NewLine + ControlChars.NewLine + "Clicking [Yes] will immediately increase the stock level of '" & fromControl.Cells("ElementDescription").Value & "' by " & fromControl.Cells("Quantity").Value & "." & ControlChars.NewLine & ControlChars.NewLine & "Clicking [No] will set the product as returned but will not change its stock levels.", "Confirm Return Product", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Case DialogResult.Cancel
                            toControl.SelectedValue = fromId
                            Exit Sub
                        ' Yes adds the still-positive Quantity back to stock, e.g. 5 delivered
                        ' units raise the level by 5, before the sign flip below turns the cell
                        ' into -5.
                        Case DialogResult.Yes
                            _productsStockLevelsViewModel.OrderDetailStatusChangeTracker.AddOrderDetailStatusChange(CType(fromControl.Cells("ElementId").Value, Integer), CType(fromControl.Cells("StatusId").Value, Integer))

                            'Update the order details ElementStatus so that the rowstatehandler doesn't think the status has changed next save
                            OrderDetails.UpdateStatus(CType(fromControl.Cells("ElementId").Value, Integer), returned, Nothing)

                            'Update the stock level 
                            Products.UpdateStockLevel(CType(fromControl.Cells("StockCode").Value, Integer), CType(fromControl.Cells("Quantity").Value, Integer), True, Nothing)

                            'Keep a record of the SKU and Quantity change
                            _stockLevelChanges.Add(New Pro.WPF.ViewModels.Orders.OrderDetailsProductsStockLevelsViewModel.StockLevelChange(CType(fromControl.Cells("StockCode").Value, Integer), CType(fromControl.Cells("Quantity").Value, Integer)))

                        ' No leaves stock levels alone but still negates the quantity; Cancel is
                        ' the only answer that leaves the row untouched.
                        Case DialogResult.No
                            LoadFreeStock()
                    End Select

                End If

            End If
            ' Runs for every path into Returned that was not cancelled.
            fromControl.Cells("Quantity").Value = fromControl.Cells("Quantity").Value * -1
            Exit Sub

        ElseIf IsOrderDetailStatusInState(CType(delivered, OrderDetailStatuses), CType(delivered, OrderDetailStatuses), fromControl, toControl, MatchPattern.ToNotFrom) Then
            'Setting an order item status to Delivered
            'We cannot set a newly added order item status to Delivered until it has been saved
            If _dtOrderDetails.Rows(fromControl.Index).RowState = DataRowState.Added Then
                ' Reached for lines whose DataRow is still Added, found by the grid row's index,
                ' which assumes grid rows and table rows stay in the same order.
                MessageBox.Show("You cannot change the status of a newly added product to 'Delivered'" + "until you apply changes to this order." + ControlChars.NewLine + ControlChars.NewLine + "Click OK then press [Esc] to undo the product status change, then click" + "the Apply button before changing the product status to 'Delivered'.", "Cannot Change Product Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
                toControl.SelectedValue = fromId
                Exit Sub
            End If

            ' The order's own status in cbxStatus must be active; a quote and an inactive order
            ' each get a message, and any other non-active status is refused without one.
            If Statuses.IsActive(CType(cbxStatus.SelectedValue, Integer), Nothing) = False Then
                If Statuses.IsQuote(CType(cbxStatus.SelectedValue, Integer), Nothing) = True Then
                    MessageBox.Show("You cannot deliver the products on a quote." + ControlChars.NewLine + ControlChars.NewLine + "If you need to deliver this product, change the quote to an active status such as 'In Progress' and then set the products to delivered.", "Cannot Deliver Product", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                If Statuses.IsInactive(CType(cbxStatus.SelectedValue, Integer), Nothing) = True Then
                    MessageBox.Show("You cannot deliver the products on an order that is inactive." + ControlChars.NewLine + ControlChars.NewLine + "If you need to deliver this product, change the order to an active status such as 'In Progress' and then set the products to delivered.", "Cannot Deliver Product", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                toControl.SelectedValue = fromId
                Exit Sub
            End If

            ' In automatic mode a line that still requires allocation cannot be delivered; other
            ' modes skip this check.
            If _stockControlMode = StockControlModes.scmAutomatic AndAlso _productsStockLevelsViewModel.ProductRequiresAllocation(_dtOrderDetails.Rows(fromControl.Index)) Then
                MessageBox.Show("You cannot set this product to delivered until all required products have been allocated.", "Cannot Deliver Product", MessageBoxButtons.OK, MessageBoxIcon.Error)
                toControl.SelectedValue = fromId
                Exit Sub
            End If

            ' Only non-manual modes with an allocatable product move stock here; otherwise the
            ' branch ends without writing the status cell or stock, and the final block below
            ' cannot match because the old status is not Delivered.
            If _stockControlMode <> StockControlModes.scmManual AndAlso _productsStockLevelsViewModel.IsProductAllocatable(fromControl.Index) = True Then
                If MessageBox.Show("Are you sure you want to move this product to delivered?" + ControlChars.NewLine + ControlChars.NewLine + "This will immediately reduce the stock level of " & fromControl.Cells("ElementDescription").Value & " by " & fromControl.Cells("Quantity").Value, "Confirm Deliver Product", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    toControl.SelectedValue = fromId
                    Exit Sub
                End If

                ' The tracker receives the old status before the cell is overwritten, and stock
                ' drops by Quantity times -1, e.g. 4 units give -4 both in Products and in
                ' _stockLevelChanges.
                _productsStockLevelsViewModel.OrderDetailStatusChangeTracker.AddOrderDetailStatusChange(CType(fromControl.Cells("ElementId").Value, Integer), CType(fromControl.Cells("StatusId").Value, Integer))

                'Update the order details ElementStatus so that the rowstatehandler doesn't think the status has changed next save
                OrderDetails.UpdateStatus(CType(fromControl.Cells("ElementId").Value, Integer), delivered, Nothing)

                'Update the stock level 
                Products.UpdateStockLevel(CType(fromControl.Cells("StockCode").Value, Integer), CType(fromControl.Cells("Quantity").Value * -1, Integer), True, Nothing)

                'Keep a record of the SKU and Quantity
                _stockLevelChanges.Add(New Pro.WPF.ViewModels.Orders.OrderDetailsProductsStockLevelsViewModel.StockLevelChange(CType(fromControl.Cells("StockCode").Value, Integer), CType(fromControl.Cells("Quantity").Value * -1, Integer)))
                ' The status cell is written only after the stock level and the tracking records
                ' are updated.
                fromControl.Cells("StatusId").Value = toId

                LoadFreeStock()

                Exit Sub

            End If

        End If

        ' Reached only when no branch above exited, and matches only a Delivered line moving to
        ' anything other than Delivered or Returned, since Delivered to Returned exits in the
        ' Returned branch; manual stock mode skips it.
        If _stockControlMode <> StockControlModes.scmManual AndAlso IsOrderDetailStatusInState(CType(delivered, OrderDetailStatuses), CType(delivered, OrderDetailStatuses), fromControl, toControl, MatchPattern.FromNotTo) Then
            'Changing an item from delivered to something else
            If _productsStockLevelsViewModel.IsProductAllocatable(fromControl.Index) = True Then

                If MessageBox.Show("Are you sure you want to change the status of this product so that it is no longer marked as delivered?" + ControlChars.NewLine + ControlChars.NewLine + "Click 'Yes' to change the product status. This will add " & fromControl.Cells("ElementDescription").Value & " back into stock and increase its stock level by " & fromControl.Cells("Quantity").Value & "." & ControlChars.NewLine & ControlChars.NewLine & "Click 'No' to cancel your changes and leave the product status as Delivered.", "Confirm Change Product Status", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.No Then
                    toControl.SelectedValue = fromId
                    Exit Sub
                End If

                ' Deletes the tracker entry for this element, then adds the positive Quantity back
                ' to stock, e.g. 4 units raise it by 4; a product that is not allocatable changes
                ' status with no prompt and no stock movement.
                _productsStockLevelsViewModel.OrderDetailStatusChangeTracker.DeleteOrderDetailStatusChange(CType(fromControl.Cells("ElementId").Value, Integer))
                OrderDetails.UpdateStatus(CType(fromControl.Cells("ElementId").Value, Integer), toId, Nothing)
                Products.UpdateStockLevel(CType(fromControl.Cells("StockCode").Value, Integer), CType(fromControl.Cells("Quantity").Value, Integer), True, Nothing)
                _stockLevelChanges.Add(New Pro.WPF.ViewModels.Orders.OrderDetailsProductsStockLevelsViewModel.StockLevelChange(CType(fromControl.Cells("StockCode").Value, Integer), CType(fromControl.Cells("Quantity").Value, Integer)))
                fromControl.Cells("StatusId").Value = toId
                LoadFreeStock()
            End If
        End If
    End Sub

    Private Sub ItemStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If _initialised Then
            _initialised = False

            _initialised = True
        End If
    End Sub

    Private Sub QuantityValueChanged(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs, ByVal autoAllocate As Boolean)

    End Sub

    Private Sub DoQuantityColourCoding(rowIndex As Integer)

    End Sub


    Private Sub UnitPriceValueChanged(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

    End Sub

    ''' <summary>
    ''' Mode 0 of ddlTaxCalculationMode rounds the unit price to two places, halves away from zero,
    ''' before multiplying; other modes multiply the unrounded price. E.g. quantity 2 at 2.125 gives
    ''' 4.26 in mode 0 and 4.25 otherwise. The cells are combined late-bound, so Quantity and
    ''' UnitPrice must hold numeric values.
    ''' </summary>
    Private Sub UpdateTotalColumn(ByVal row As DataGridViewRow)
        If ddlTaxCalculationMode.SelectedValue = 0 Then
            row.Cells("TotalPrice").Value = (row.Cells("Quantity").Value * Math.Round(row.Cells("UnitPrice").Value, 2, MidpointRounding.AwayFromZero))
        Else
            row.Cells("TotalPrice").Value = (row.Cells("Quantity").Value * row.Cells("UnitPrice").Value)
        End If
    End Sub

    Private Sub LoadFreeStock()

    End Sub


    ''' <summary>
    ''' Returns at once while _disableDataGridChangeEvents is set; otherwise it only writes a trace
    ''' line to the console and never cancels validation.
    ''' </summary>
    Private Sub DataGrid1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs)
        If _disableDataGridChangeEvents = True Then
            Exit Sub
        End If

        Console.WriteLine("DataGrid1_CellValidating")

    End Sub

    ''' <summary>
    ''' A deletion is cancelled only when UserCanDeleteRow refuses; with
    ''' _disableDataGridChangeEvents set, none of its checks or prompts run.
    ''' </summary>
    Private Sub DataGrid1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs)
        If _disableDataGridChangeEvents = True Then
            Exit Sub
        End If

        If Not UserCanDeleteRow(e.Row) Then
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Checks run in order and stop at the first refusal: complete order, inactive order, Delivered
    ''' line, then a Yes/No confirmation. After a Yes, a saved line (its DataRow not Added) with
    ''' both ElementId and StockCode gets an Allocation queued in _deletedAllocations; new lines,
    ''' and saved lines missing either id, are allowed without one.
    ''' </summary>
    Private Function UserCanDeleteRow(row As DataGridViewRow)
        If Statuses.IsComplete(CType(cbxStatus.SelectedValue, Integer), Nothing) = True Then
            MessageBox.Show("You cannot delete products from an order that is complete." + ControlChars.NewLine + ControlChars.NewLine + "If you need to delete products from this order, change the order to an active status such as 'In Progress' and then delete the products.", "Cannot Delete Products", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        If Statuses.IsInactive(CType(cbxStatus.SelectedValue, Integer), Nothing) = True Then
            MessageBox.Show("You cannot delete products from an order that is inactive." + ControlChars.NewLine + ControlChars.NewLine + "If you need to delete products from this order, change the order to an active status such as 'In Progress' and then delete the products.", "Cannot Delete Products", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        ' Matches the Delivered status that HandleOrderDetailStatusChange guards, so a delivered
        ' line must first be moved to another status before it can be deleted.
        If CType(row.Cells("StatusId"), DataGridViewComboBoxCell).Value = OrderDetailStatuses.Delivered Then
            MessageBox.Show("You cannot delete a product if it has been delivered." + ControlChars.NewLine + ControlChars.NewLine + "If you need to delete products from this order, change their status to a status other than delivered.", "Cannot Delete Product", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        If (MessageBox.Show("Are you sure you want to delete the selected product?", "Delete Selected Product", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No) Then
            Return False
        End If

        ' Looks up the DataRow by the grid row's index, relying on the grid and _dtOrderDetails
        ' keeping the same row order.
        If (Not _dtOrderDetails.Rows(row.Index).RowState = DataRowState.Added) Then
            If Helpers.IsDBNull(row.Cells("ElementId").Value) Then
                Return True
            End If
            If Helpers.IsDBNull(row.Cells("StockCode").Value) Then
                Return True
            End If
            Dim alloc As New Allocation
            alloc.ElementId = CInt(row.Cells("ElementId").Value)
            alloc.Sku = CInt(row.Cells("StockCode").Value)
            _deletedAllocations.Add(alloc)
        End If

        Return True
    End Function

    Private Sub DataGrid1_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs)
        Return

    End Sub

    ''' <summary>
    ''' Delegates the refresh of stock levels to the order details products view model.
    ''' </summary>
    Private Sub tsbRefreshOnHandStock_Click(sender As Object, e As EventArgs) Handles tsbRefreshStockLevels.Click
        _orderDetailsProductsView.ViewModel.RefreshStockLevels()
    End Sub


End Class
