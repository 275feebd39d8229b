Imports Pelviria.Pro.WPF.ViewModels.Orders
Imports IXTETOR
Imports IXTETOR.Orders
Imports IXTETOR.Orders.OrderDetails
Imports System.Data.SqlClient
Imports Pelviria.Pro.WPF
Imports IXTETOR.Products.StockControl
Imports Pelviria.UI
Imports IXTETOR.Config.Products
Imports IXTETOR.Config.ListViews
Imports IXTETOR.Orders.Compositions

Partial Public Class frmOrder
    Inherits Form

#Region "Private Properties"

    'T0099

#End Region

    'T0099
    Private Function HasVATRegistrationStatusChanged() As Boolean

        For Each Row As DataRow In dtOrderDetails.Rows

            ' Only the first conflicting row triggers a prompt. Yes rewrites every row and returns
            ' True. No ends the scan and returns False.
            If IsVatRegistered = True Then

                'The company is VAT Registered.
                'We check to see if there are any entries in the table,
                'whose tax rate is set to 'non-vat-registered'. If there are,
                'we give the user the option to fix this
                If If(Row.Item("TaxId"), -1) = 1 Then

                    ' This flag is set as soon as the prompt is shown, whatever the answer.
                    _VATWarningpromptAlreadyGiven = True

                    'The table on screen contains rows which have a tax
                    'rating of 1, which means 'non-vat-regd'.
                    'We can offer to set them to the 'vat-rating'
                    If MessageBox.Show(
                        "This order contains products that have a VAT rating of 'Not VAT Registered',however your VAT status is set to 'VAT Registered'." + ControlChars.NewLine + ControlChars.NewLine +
                        "Would you like to update all products on this order to use your default VAT rate?",
                        "Possible VAT Status Conflict",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        UpdateOrderElementsToDefaultTaxCode()
                        Return True
                    Else
                        Exit For
                    End If

                End If

            Else

                'The company is not VAT Registered.
                'We check to see if there are any entries in the table,
                'whose tax rate is set to something other than 'non-vat-registered'. If there are,
                'we give the user the option to fix this
                If Not If(Row.Item("TaxId"), -1) = 1 Then

                    _VATWarningpromptAlreadyGiven = True

                    'The table on screen contains rows which have a tax
                    'rating of something other than 1, which means they are VAT rated.
                    'We can offer to set them to the 'non-vat-rating'
                    If MessageBox.Show(
                        "This order contains products that are VAT rated, however your VAT status is set to 'Not VAT Registered'." + ControlChars.NewLine + ControlChars.NewLine +
                        "Would you like to remove the VAT from all products in this order?",
                        "Possible VAT Status Conflict",
                        MessageBoxButtons.YesNo,
                        MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        UpdateOrderElementsToDefaultTaxCode()
                        Return True
                    Else
                        ' This is set only when the user keeps VAT on an order for a company that
                        ' is not VAT registered.
                        _UserIsNotVATRegdButOrderItemsHaveVAT = True
                        Exit For
                    End If

                End If

            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Updates the tax rates of all the rows in the table for display purposes only.
    ''' Doesn't match rates to IDs, just stores the rate in the rate column for display purpose,
    ''' the ID is stored on an invisible column.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateOrderTaxRates()

        'Now we have got all the available info, we reset the tax rate
        'Column datasource to allow users to change the tax rate.
        For Each Row As DataRow In dtOrderDetails.Rows
            Row.Item("TaxRate") = IXTETOR.Tax.Rate(Row.Item("TaxId"), Nothing).Rate
        Next

    End Sub

    Private Sub UpdateOrderElementsToDefaultTaxCode()

        ' The default is read once, so every row gets the same rate and ID.
        Dim DefaultRate As Decimal = IXTETOR.Tax.DefaultRate(Nothing)
        Dim DefaultTaxId As Integer = IXTETOR.Tax.Default(Nothing)

        'There are no entries which are rated as 'non-VAT-Registered'
        'so we can set all entries in the table to the user's
        'default vat code extracted from registry.
        For Each Row As DataRow In dtOrderDetails.Rows
            Row.Item("TaxRate") = DefaultRate
            Row.Item("TaxId") = DefaultTaxId
            ' Each row's edit is committed before the totals are recalculated from the table.
            Row.EndEdit()
        Next

        UpdateTotals()

    End Sub

    Private Sub DataGrid1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyUp
        Select Case e.KeyData
            Case Keys.Delete
                ' After the Delete key removes a row, totals are recalculated and the key is
                ' marked handled.
                UpdateTotals()
                e.Handled = True
        End Select
    End Sub

    'This control is declared here so we handle the value change event for both the combo button and the combo ComboBoxes.
    Private WithEvents dgvTaxCombo As DataGridViewComboBoxEditingControl
    Private WithEvents dgvStatusCombo As DataGridViewComboBoxEditingControl
    Private WithEvents dgvText As DataGridViewTextBoxEditingControl

    'This handles all in-grid non-text controls.
    Private Sub DataGrid1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGrid1.EditingControlShowing

        If TypeOf e.Control Is DataGridViewComboBoxEditingControl Then

            'We are editing a combobox so we can safely do this cast.

            'If the column is the 'Tax' add the eventhandler for quantity change.
            If DataGrid1.Columns(DataGrid1.CurrentCell.ColumnIndex).Name = "TaxId" Then

                If dgvTaxCombo Is Nothing Then dgvTaxCombo = e.Control

                'So we don't add the handler twice, remove it if it's already there
                RemoveHandler dgvTaxCombo.SelectionChangeCommitted, AddressOf ItemStatusChanged
                RemoveHandler dgvTaxCombo.SelectionChangeCommitted, AddressOf ItemVatChanged
                AddHandler dgvTaxCombo.SelectionChangeCommitted, AddressOf ItemVatChanged

            End If

            If DataGrid1.Columns(DataGrid1.CurrentCell.ColumnIndex).Name = "StatusId" Then

                If dgvStatusCombo Is Nothing Then dgvStatusCombo = e.Control

                'So we don't add the handler twice, remove it if it's already there
                RemoveHandler dgvStatusCombo.SelectionChangeCommitted, AddressOf ItemVatChanged
                RemoveHandler dgvStatusCombo.SelectionChangeCommitted, AddressOf ItemStatusChanged
                AddHandler dgvStatusCombo.SelectionChangeCommitted, AddressOf ItemStatusChanged

            End If

        End If

    End Sub


#Region "Order Detail Status Changes"

    ''' <summary>
    ''' FromState is compared with the StatusId cell, which still holds the value from before the
    ''' edit. ToState is compared with the combo's current selection. With Returned as 7 and
    ''' Delivered as 5: FromAndTo(7,5) matches Returned to Delivered. FromNotTo(7,7) matches leaving
    ''' Returned. ToNotFrom(7,7) matches entering Returned.
    ''' </summary>
    Private Function IsOrderDetailStatusInState(ByVal FromState As OrderDetailStatuses,
                                                ByVal ToState As OrderDetailStatuses,
                                                ByVal FromControl As DataGridViewRow,
                                                ByVal ToControl As DataGridViewComboBoxEditingControl,
                                                ByVal PatternMatcher As MatchPattern) As Boolean

        ' If the combo has no selection, the result is False for every pattern.
        If CType(ToControl.SelectedItem, StatusData) Is Nothing Then Return False
        Dim IsFromOldStatus As OrderDetailStatuses = FromControl.Cells("StatusId").Value
        Dim IsNowStatus As OrderDetailStatuses = CType(ToControl.SelectedItem, StatusData).StatusId

        Select Case PatternMatcher

            Case MatchPattern.FromAndTo
                If IsFromOldStatus = FromState And IsNowStatus = ToState Then Return True

            Case MatchPattern.FromNotTo
                If IsFromOldStatus = FromState And IsNowStatus <> ToState Then Return True

            Case MatchPattern.ToNotFrom
                If IsFromOldStatus <> FromState And IsNowStatus = ToState Then Return True

        End Select

        Return False

    End Function

    Private Sub HandleOrderDetailStatusChange(ByRef FromControl As DataGridViewRow, ByRef ToControl As DataGridViewComboBoxEditingControl)

        ' These IDs must match the literal 7 used in QuantityValueChanged for negative quantities.
        Dim RETURNEDSTATUS As Integer = 7
        Dim DELIVEREDSTATUS As Integer = 5

        ' This is captured before any cell is written, so every cancel path can restore the row's
        ' original status.
        Dim FromControlCurrentStatus As Integer = FromControl.Cells("StatusId").Value
        Dim ToStatus As Integer = CType(ToControl.SelectedItem, StatusData).StatusId
        Dim CurrentRow As Integer = DataGrid1.CurrentCell.RowIndex

        ' These checks run in order and the first match wins. Returned to Delivered must be tested
        ' before the FromNotTo test, because that test also matches it and would only flip the
        ' quantity sign.
        If IsOrderDetailStatusInState(RETURNEDSTATUS, DELIVEREDSTATUS, FromControl, ToControl, MatchPattern.FromAndTo) Then

            MessageBox.Show("You cannot change a product from 'Returned' to 'Delivered'." + ControlChars.NewLine + ControlChars.NewLine +
                            "First change the product to another status such as 'Picking' or  'Waiting to Go' and then change the product status to 'Delivered'.",
                            "Cannot Deliver Returned Product",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            ToControl.SelectedValue = FromControlCurrentStatus
            Exit Sub

        ElseIf IsOrderDetailStatusInState(RETURNEDSTATUS, RETURNEDSTATUS, FromControl, ToControl, MatchPattern.FromNotTo) Then

            'Returned status has been changed to a different status (not delivered), so
            'we don't have to do anything with stock.
            FromControl.Cells("StatusId").Value = ToControl.SelectedValue
            ' Returned lines hold a negative quantity, so leaving Returned flips the sign back.
            ' For example, -3 becomes 3.
            FromControl.Cells("Quantity").Value = FromControl.Cells("Quantity").Value * -1
            Exit Sub

        ElseIf IsOrderDetailStatusInState(RETURNEDSTATUS, RETURNEDSTATUS, FromControl, ToControl, MatchPattern.ToNotFrom) Then

            'Returned status has been changed to 'returned' from a different status

            If FromControlCurrentStatus = DELIVEREDSTATUS Then

                'It is coming from delivered, so it would have already been deducted from stock
                'We need to ask the user if they want to increase the stock level of this item
                'Only do this if free stock is being monitored
                If StockControlMode <> StockControlModes.scmManual AndAlso ProductsViewModel.IsProductAllocatable(FromControl.Index) Then
                    Dim response As DialogResult

                    response = MessageBox.Show("You are setting this product to be 'Returned'." & ControlChars.NewLine & ControlChars.NewLine &
                                               "Do you want to add the returned product back into stock?" & ControlChars.NewLine & ControlChars.NewLine &
                                               "Clicking [Yes] will immediately increase the stock level of '" & FromControl.Cells("ElementDescription").Value & "' by " & FromControl.Cells("Quantity").Value & "." & ControlChars.NewLine & ControlChars.NewLine &
                                               "Clicking [No] will set the product as returned but will not change its stock levels.",
                                               "Confirm Return Product",
                                               MessageBoxButtons.YesNoCancel,
                                               MessageBoxIcon.Question)

                    Select Case response
                        Case Windows.Forms.DialogResult.Cancel
                            ToControl.SelectedValue = FromControlCurrentStatus
                            Exit Sub

                        Case Windows.Forms.DialogResult.Yes
                            DeallocateStockForSingleLineItem(FromControl)
                            ' The quantity is still positive at this point, so stock rises by the
                            ' line quantity. For example, quantity 4 adds 4 to stock, and the cell
                            ' then becomes -4 below.
                            IXTETOR.Products.UpdateStockLevel(FromControl.Cells("StockCode").Value, FromControl.Cells("Quantity").Value, True, Nothing)
                            _StockLevelChanges.Add(New OrderDetailsProductsViewModel.StockLevelChange(FromControl.Cells("StockCode").Value, FromControl.Cells("Quantity").Value))

                        Case Windows.Forms.DialogResult.No
                            LoadFreeStock()
                    End Select

                End If

            Else

                'It is not delivered so we don't have to do anything with stock, just deallocate
                DeallocateStockForSingleLineItem(FromControl)

            End If

            'REGARDLESS OF USER CHOICE:
            'Turn the quantity negative and set it on the control.
            'It is important to note that the negative value must be saved.
            FromControl.Cells("Quantity").Value = FromControl.Cells("Quantity").Value * -1
            Exit Sub

        ElseIf IsOrderDetailStatusInState(DELIVEREDSTATUS, DELIVEREDSTATUS, FromControl, ToControl, MatchPattern.ToNotFrom) Then
            'If the order is being added yet so is the detail, then we cannot set it to delivered yet
            'because we don't really have an order ID to use for the allocations status change.
            'Once the detail and order is added, then the allocations to stock can be changed.
            If CType(FromControl.DataBoundItem, DataRowView).Row.RowState = DataRowState.Added Then
                'To prevent crashing
                'Allocations cannot be made.
                MessageBox.Show("You cannot change the status of a newly added product to 'Delivered'" +
                            "until you apply changes to this order." + ControlChars.NewLine + ControlChars.NewLine +
                            "Click OK then press [Esc] to undo the product status change, then click" +
                            "the Apply button before changing the product status to 'Delivered'.",
                            "Cannot Change Product Status",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
                ToControl.SelectedValue = FromControlCurrentStatus
                Exit Sub
            End If

            ' Any header status that is not active blocks delivery and reverts the selection. The
            ' quote and inactive messages are shown only when their own test is true.
            If Not Statuses.IsActive(cbxStatus.SelectedValue, Nothing) Then
                If Statuses.IsQuote(cbxStatus.SelectedValue, Nothing) Then

                    MessageBox.Show("You cannot deliver the products on a quote." + ControlChars.NewLine + ControlChars.NewLine +
                                    "If you need to deliver this product, change the quote to an active status such as 'In Progress' and then set the products to delivered.",
                                    "Cannot Deliver Product",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)

                End If

                If Statuses.IsInactive(cbxStatus.SelectedValue, Nothing) Then

                    MessageBox.Show("You cannot deliver the products on an order that is inactive." + ControlChars.NewLine + ControlChars.NewLine +
                                    "If you need to deliver this product, change the order to an active status such as 'In Progress' and then set the products to delivered.",
                                    "Cannot Deliver Product",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Error)

                End If

                ToControl.SelectedValue = FromControlCurrentStatus
                Exit Sub

            Else

                'Setting the product to delivered
                'Check to see if allocations have finished.
                'This message should never appear, as the combo cells e.g. status, tax
                'will remain un-editable until the allocations value has been set to have been met
                'The editing control is where the UI handles all this.
                If StockControlMode = StockControlModes.scmAutomatic AndAlso
                    ProductsViewModel.IsProductAllocatable(FromControl.Index) AndAlso
                    Not FromControl.Cells("Quantity").Value.ToString = DataGrid1.Rows(CurrentRow).Cells("Allocated").Value.ToString Then

                    MessageBox.Show("You cannot set this product to delivered until all required products have been allocated.",
                        "Cannot Deliver Product",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Error)
                    ToControl.SelectedValue = FromControlCurrentStatus
                    Exit Sub

                Else

                    If StockControlMode <> StockControlModes.scmManual AndAlso ProductsViewModel.IsProductAllocatable(FromControl.Index) Then
                        Dim response As DialogResult
                        response = MessageBox.Show(
                            "Are you sure you want to move this product to delivered?" & ControlChars.NewLine & ControlChars.NewLine &
                            "This will immediately reduce the stock level of " & FromControl.Cells("ElementDescription").Value & " by " & FromControl.Cells("Quantity").Value,
                            "Confirm Deliver Product",
                            MessageBoxButtons.YesNo,
                            MessageBoxIcon.Question
                        )

                        Select Case response
                            Case Windows.Forms.DialogResult.No
                                ToControl.SelectedValue = FromControlCurrentStatus
                                Exit Sub

                            Case Else
                                ' The quantity is negated so the stock level falls. For example,
                                ' quantity 4 changes stock by -4. The status is written only after
                                ' the stock change, then allocations and free stock are refreshed.
                                IXTETOR.Products.UpdateStockLevel(FromControl.Cells("StockCode").Value, FromControl.Cells("Quantity").Value * -1, True, Nothing)
                                _StockLevelChanges.Add(New OrderDetailsProductsViewModel.StockLevelChange(FromControl.Cells("StockCode").Value, FromControl.Cells("Quantity").Value * -1))
                                FromControl.Cells("StatusId").Value = ToStatus
                                AllocationValueChanged(FromControl)
                                LoadFreeStock()
                                Exit Sub
                        End Select
                    End If

                End If
            End If

        End If

        'This status flow is not one that changes the stock level.
        'However, this DOES need to execute for 'Delivered->Anything Else flows

        If StockControlMode <> StockControlModes.scmManual AndAlso
            IsOrderDetailStatusInState(DELIVEREDSTATUS, DELIVEREDSTATUS, FromControl, ToControl, MatchPattern.FromNotTo) AndAlso
            ProductsViewModel.IsProductAllocatable(FromControl.Index) Then

            Dim response As DialogResult
            response = MessageBox.Show("Are you sure you want to change the status of this product so that it is no longer marked as delivered?" & ControlChars.NewLine & ControlChars.NewLine &
                                       "Click 'Yes' to change the product status. This will add " & FromControl.Cells("ElementDescription").Value & " back into stock and increase its stock level by " & FromControl.Cells("Quantity").Value & "." & ControlChars.NewLine & ControlChars.NewLine &
                                       "Click 'No' to cancel your changes and leave the product status as Delivered.",
                                       "Confirm Change Product Status",
                                       MessageBoxButtons.YesNo,
                                       MessageBoxIcon.Exclamation
                                      )

            Select Case response

                Case Windows.Forms.DialogResult.No
                    ToControl.SelectedValue = FromControlCurrentStatus
                    Exit Sub

                Case Else

                    'User change status of a 'Delivered' product to anything else.
                    IXTETOR.Products.UpdateStockLevel(FromControl.Cells("StockCode").Value, FromControl.Cells("Quantity").Value, True, Nothing)
                    ' A positive quantity is recorded here because the product is going back into
                    ' stock.
                    _StockLevelChanges.Add(New OrderDetailsProductsViewModel.StockLevelChange(FromControl.Cells("StockCode").Value, FromControl.Cells("Quantity").Value))
                    FromControl.Cells("StatusId").Value = ToStatus
                    AllocationValueChanged(FromControl)
                    LoadFreeStock()

            End Select

        End If

    End Sub

    Private Sub ItemStatusChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' This flag guards against re-entry. Reverting SelectedValue or writing cells while a
        ' change is being handled can raise further events, and those are ignored until the flag
        ' is set again. The handler also does nothing while the flag is False.
        If _Initialised = True Then
            _Initialised = False

            Dim CurrentCellRow As Integer = DataGrid1.CurrentCell.RowIndex
            Dim FromControl As DataGridViewRow = DataGrid1.Rows(CurrentCellRow)
            Dim ToControl As DataGridViewComboBoxEditingControl = sender

            ' If the combo has no selection, no change is made and the guard is restored.
            If ToControl.SelectedItem Is Nothing Then
                _Initialised = True
                Exit Sub
            End If

            'Now figure out what may have happened; sales must be made, removed ('voiding' the sale) 
            'Or some other happy events involving content and sales.
            HandleOrderDetailStatusChange(FromControl, ToControl)
            _Initialised = True
        End If

    End Sub

    Private Sub OnDocumentAdded() Handles DocumentForm.OnDocumentAdded

        If DocumentForm.HasFiles Then
            ' The icon is set only when the browser reports files. A deletion clears it, with -1,
            ' only once no files remain.
            tpDocuments.ImageIndex = 3
        End If

    End Sub

    Private Sub OnDocumentDeleted() Handles DocumentForm.OnDocumentDeleted

        If Not DocumentForm.HasFiles Then
            tpDocuments.ImageIndex = -1
        End If

    End Sub

    Private Sub QuantityValueChanged(ByVal e As DataGridViewCellEventArgs, ByVal AutoAllocate As Boolean)

        'Mark as returned if quantity is negative
        If DataGrid1.Rows(e.RowIndex).Cells("Quantity").Value < 0 Then DataGrid1.Rows(e.RowIndex).Cells("StatusId").Value = 7

        'Round values so quantities like 1.345 don't show up in the data grid
        For Each Row As DataRow In dtOrderDetails.Rows
            Try
                If Row.RowState <> DataRowState.Detached Then
                    ' Every row is rounded, not just the edited one. Nulls become 0. AwayFromZero
                    ' gives 1.5 to 2 and -2.5 to -3.
                    Row("Quantity") = Math.Round(If(IsDBNull(Row("Quantity")), 0, Row("Quantity")), 0, MidpointRounding.AwayFromZero)
                End If
            Catch ex As Exception

            End Try
        Next

        UpdateTotalColumn(DataGrid1.Rows(e.RowIndex))

        ' Allocation runs only for rows already saved, not for those added or deleted since load.
        If StockControlMode = StockControlModes.scmAutomatic AndAlso
            Not (CType(DataGrid1.Rows(e.RowIndex).DataBoundItem, DataRowView).Row.RowState = DataRowState.Added Or
                 CType(DataGrid1.Rows(e.RowIndex).DataBoundItem, DataRowView).Row.RowState = DataRowState.Deleted) Then

            'Only try to allocate stock if we have set the option to auto-allocate.
            If AutoAllocate Then AllocateStockForSingleLineItem(DataGrid1.Rows(e.RowIndex))

            If DataGrid1.Rows(e.RowIndex).Cells("Allocated").ValueType IsNot GetType(String) Then
                ' Red means the allocation is short of the quantity. Green means it is fully
                ' allocated.
                If CInt(DataGrid1.Rows(e.RowIndex).Cells("Allocated").Value) < DataGrid1.Rows(e.RowIndex).Cells("Quantity").Value Then
                    'Quantity is high, so not everything can be allocated
                    DataGrid1.Rows(e.RowIndex).Cells("Quantity").Style.ForeColor = Color.Red
                Else
                    'Else just set the quantity Color to Green
                    DataGrid1.Rows(e.RowIndex).Cells("Quantity").Style.ForeColor = Color.Green
                End If
            End If

        End If

    End Sub

    Private Sub UnitPriceValueChanged(ByVal e As DataGridViewCellEventArgs)

        UpdateTotalColumn(DataGrid1.Rows(e.RowIndex))

    End Sub

    Private Sub UpdateTotalColumn(ByVal Row As DataGridViewRow)

        ' Only the unit price is rounded, to 2 places, before multiplying. For example, 3 × 2.345
        ' becomes 3 × 2.35, which is 7.05.
        Row.Cells("TotalPrice").Value = Row.Cells("Quantity").Value * Math.Round(Row.Cells("UnitPrice").Value, 2, MidpointRounding.AwayFromZero)

    End Sub

    Private Sub AllocationValueChanged(ByVal ChangedRow As DataGridViewRow)

        'Go through and refresh all rows that have this particular element number allocated.
        If StockControlMode Is Nothing OrElse StockControlMode.Value = StockControlModes.scmAutomatic Then
            Dim ChangedElementNumber As Integer = ChangedRow.Cells("StockCode").Value

            For Each Row As DataGridViewRow In DataGrid1.Rows
                If Row.Cells("StockCode").Value = ChangedElementNumber Then ProductsViewModel.UpdateAllocation(Row)
            Next

            _AllocationsChanged = True

        End If

    End Sub

    Private Sub CommitAllocations()

        'Updated all rows that may have been changed.
        If DataGrid1.Columns.Contains("Allocated") Then
            For Each Row As DataGridViewRow In DataGrid1.Rows
                If ProductsViewModel.IsProductAllocatable(Row.Index) Then
                    UpdateAllocation(Row.Cells("StockCode").Value, Row.Cells("ElementId").Value, Row.Cells("Allocated").Value, Nothing)
                End If
            Next
        End If

    End Sub

    Private Sub ShowAlloc()

        Dim Row As DataGridViewRow
        Row = DataGrid1.Rows(1)

        MessageBox.Show("Value is " & Row.Cells("Allocated").Value.ToString)

    End Sub


#End Region

End Class
