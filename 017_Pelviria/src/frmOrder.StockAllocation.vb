' Enforces stock-allocation rules on the order's product grid and keeps its Allocated, Free and
' StockLevel columns in step with stock records. Cell validation rejects quantity and allocation
' edits that break status, sign or free-stock limits. Deleting a saved row queues its allocation
' in _DeletedAllocations, which DeleteAllocations later releases through StockControl.
' RecheckAllocations compares grid allocations with free stock and, if the user agrees, runs
' AllocateStockForAllLineItems, which adjusts each row through AllocateStockForSingleLineItem.
' Throughout, stock available to a row is StockControl.FreeStockLevel for this order minus what
' the grid already allocates to the same SKU; _AllocationsChanged is set after reallocation and
' cleared by LoadAllocations.
Imports Pelviria.Pro.WPF.ViewModels.Orders
Imports IXTETOR.Config.ListViews
Imports IXTETOR.Orders
Imports IXTETOR.Products

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

#Region "DataGridView Fields/Properties"

#End Region

#Region "Datagridview Event Handlers"

    ''' <summary>
    ''' Checks only the Quantity and Allocated columns, in a fixed order, and stops at the first
    ''' rule broken; setting e.Cancel keeps the user in the cell, which is why every message tells
    ''' them to press Esc to undo.
    ''' </summary>
    Private Sub DataGrid1_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DataGrid1.CellValidating

        ' Columns.Contains comes first so a grid layout without this column is skipped before the
        ' column name is compared.
        If DataGrid1.Columns.Contains("Quantity") AndAlso DataGrid1.Columns(e.ColumnIndex).Name = "Quantity" Then

            ' The later comparisons convert the formatted text to a number through late binding,
            ' so non-numeric text has to be stopped here first.
            If Not IsNumeric(e.FormattedValue) Then

                MessageBox.Show("Quantity must be a valid number." & vbCrLf & vbCrLf & "Click OK then press [Esc] to undo changes.", "Invalid Quantity", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True

                Exit Sub

            End If

            ' A row with status 7, which the message treats as returned, must carry a negative
            ' quantity: 0 or 3 is rejected, -2 is accepted.
            If e.FormattedValue >= 0 And DataGrid1.Rows(e.RowIndex).Cells("StatusId").Value = 7 Then

                MessageBox.Show("Quantity must be a negative number when a product has been returned." & vbCrLf & vbCrLf & "Click OK then press [Esc] to undo changes.", "Invalid Quantity", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True

                Exit Sub

            End If

            ' Compares the proposed text with the committed cell value, so the delivered check
            ' below applies only when the quantity actually changes.
            If e.FormattedValue <> DataGrid1.Rows(e.RowIndex).Cells("Quantity").Value Then

                ' Status 5 is the case the message calls delivered; its quantity is frozen until
                ' the status changes.
                If CType(DataGrid1.Rows(e.RowIndex).Cells("StatusId"), DataGridViewComboBoxCell).Value = 5 Then

                    MessageBox.Show("You cannot change a product quantity if it has been delivered." & vbCrLf & vbCrLf & "If you need to change the product quantity for this order, change the product status to a status other than delivered." & vbCrLf & vbCrLf & "Click OK then press [Esc] to undo changes.", "Cannot Change Quantity", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True

                    Exit Sub

                End If

            End If

        End If

        ' Allocation edits go through the checks below in order: numeric input, unsaved row,
        ' locked status, N/A marker, sign, quantity cap, then free stock.
        If DataGrid1.Columns.Contains("Allocated") AndAlso DataGrid1.Columns(e.ColumnIndex).Name = "Allocated" Then

            ' Non-allocatable rows hold the "N/A" marker, so the numeric check applies only to
            ' allocatable rows.
            If ProductsViewModel.IsProductAllocatable(e.RowIndex) AndAlso Not IsNumeric(e.FormattedValue) Then

                MessageBox.Show("Allocation value must be a number." & vbCrLf & vbCrLf & "Click OK then press [Esc] to undo changes.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                e.Cancel = True

                Exit Sub

            End If

            ' The row-state and status checks apply only when the allocation really changes.
            If e.FormattedValue <> DataGrid1.Rows(e.RowIndex).Cells("Allocated").Value Then

                ' Rows in the Added or Deleted state are pending changes on the bound table, so
                ' their allocation cannot change until the order is applied.
                If CType(DataGrid1.Rows(e.RowIndex).DataBoundItem, DataRowView).Row.RowState = DataRowState.Added Or CType(DataGrid1.Rows(e.RowIndex).DataBoundItem, DataRowView).Row.RowState = DataRowState.Deleted Then

                    MessageBox.Show("You cannot change an allocation until you apply changes to this order." & vbCrLf & vbCrLf & "Click OK then press [Esc] to undo the allocation change, then click the Apply button before changing the allocation.", "Cannot Change Allocation", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True

                    Exit Sub

                End If

                ' Status is read from the combo cell so delivered and returned rows can be told
                ' apart.
                Dim c As DataGridViewComboBoxCell
                c = DataGrid1.Rows(e.RowIndex).Cells("StatusId")

                ' Delivered (5) and returned (7) rows both lock the allocation, each with its own
                ' message.
                If c.Value = 5 Then

                    MessageBox.Show("You cannot change an allocation if the product has been delivered." & vbCrLf & vbCrLf & "If you need to change the product allocation for this order, change the product status to a status other than delivered." & vbCrLf & vbCrLf & "Click OK then press [Esc] to undo changes.", "Cannot Change Allocation", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True

                    Exit Sub

                ElseIf c.Value = 7 Then

                    MessageBox.Show("You cannot change an allocation if the product has been returned." & vbCrLf & vbCrLf & "If you need to change the product allocation for this order, change the product status to a status other than returned." & vbCrLf & vbCrLf & "Click OK then press [Esc] to undo changes.", "Cannot Change Allocation", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True

                    Exit Sub

                End If

            End If

            ' For a non-allocatable row any text other than "N/A" is refused, even a valid number.
            If Not ProductsViewModel.IsProductAllocatable(e.RowIndex) Then

                If e.FormattedValue <> "N/A" Then

                    ' Exit sub to prevent user from overriding N/A marker.
                    MessageBox.Show("You cannot change the allocation of this product as it is not allocatable." & vbCrLf & vbCrLf & "Click OK then press [Esc] to undo changes.", "Invalid Input", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    e.Cancel = True

                    Exit Sub

                End If

            End If

            If ProductsViewModel.IsProductAllocatable(e.RowIndex) Then

                ' The allocation can never be negative, even on returned rows.
                If e.FormattedValue < 0 Then

                    MessageBox.Show("You cannot allocate a negative number of products." & vbCrLf & vbCrLf & "Click OK then press [Esc] to undo changes.", "Cannot Allocate Negative Amounts", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    e.Cancel = True

                    Exit Sub

                End If

                ' The cap applies only to positive quantities; for a quantity of 4, entering 5 is
                ' refused and 4 is accepted.
                If DataGrid1.Rows(e.RowIndex).Cells("Quantity").Value > 0 Then

                    ' Detect if user attempted to allocate too much stock.
                    If e.FormattedValue > DataGrid1.Rows(e.RowIndex).Cells("Quantity").Value Then

                        MessageBox.Show("You have attempted to allocate too much stock, you cannot allocate more stock than you need." & vbCrLf & vbCrLf & "Click OK then press [Esc] to undo changes.", "Too Much Stock Allocated", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        e.Cancel = True

                        Exit Sub

                    End If

                End If

                ' Delivered rows skip the free-stock check.
                If ProductsViewModel.IsElementsStatusDelivered(DataGrid1.Rows(e.RowIndex)) = False Then

                    ' Detect if user needs to order more stock in order to allocate a sufficient amount to this order.
                    Dim CurrentFreeStock As Integer = StockControl.FreeStockLevel(DataGrid1.Rows(e.RowIndex).Cells("StockCode").Value, _OrderNo, Nothing)

                    ' Negative free stock is treated as zero, so any increase is measured against
                    ' nothing left.
                    If CurrentFreeStock < 0 Then

                        CurrentFreeStock = 0

                    End If

                    Dim AllocationDifference As Integer
                    ' Only the change from the current allocation counts against free stock;
                    ' reducing an allocation is never refused here.
                    AllocationDifference = CInt(e.FormattedValue - DataGrid1.Rows(e.RowIndex).Cells("Allocated").Value)

                    ' This SKU's total across all grid rows, including this row's current value,
                    ' which AllocationDifference is added on top of.
                    Dim TotalAllocationByThisOrderAlreadyInDataGrid As Integer = ProductsViewModel.AmountOfStockAllocatedToThisOrderBySku(DataGrid1.Rows(e.RowIndex).Cells("StockCode").Value)

                    ' Example: free stock 10 and the grid already allocates 6; raising this row
                    ' from 2 to 7 adds 5, and 11 > 10 is refused, while raising it to 6 adds 4 and
                    ' 10 is allowed.
                    If AllocationDifference > 0 AndAlso (TotalAllocationByThisOrderAlreadyInDataGrid + AllocationDifference) > CurrentFreeStock Then

                        MessageBox.Show("You do not have this much free stock available. You will need to order more stock, or de-allocate stock from another order." & vbCrLf & vbCrLf & "Click OK then press [Esc] to undo changes.", "Not Enough Stock Available", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        e.Cancel = True

                    End If

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Refuses deletion for a complete or inactive order or a delivered row, then asks the user to
    ''' confirm; for a confirmed, saved row it queues the allocation for removal.
    ''' </summary>
    Private Sub DataGrid1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DataGrid1.UserDeletingRow

        ' The checks use the order status chosen in cbxStatus, not the row's own status.
        If Statuses.IsComplete(cbxStatus.SelectedValue, Nothing) Then

            MessageBox.Show("You cannot delete products from an order that is complete." & vbCrLf & vbCrLf & "If you need to delete products from this order, change the order to an active status such as 'In Progress' and then delete the products.", "Cannot Delete Products", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

            Exit Sub

        ElseIf Statuses.IsInactive(cbxStatus.SelectedValue, Nothing) Then

            MessageBox.Show("You cannot delete products from an order that is inactive." & vbCrLf & vbCrLf & "If you need to delete products from this order, change the order to an active status such as 'In Progress' and then delete the products.", "Cannot Delete Products", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

            Exit Sub

        End If

        Dim c As DataGridViewComboBoxCell
        ' The row's status cell; status 5 is the one the message calls delivered.
        c = e.Row.Cells("StatusId")

        If c.Value = 5 Then

            MessageBox.Show("You cannot delete a product if it has been delivered." & vbCrLf & vbCrLf & "If you need to delete products from this order, change their status to a status other than delivered.", "Cannot Delete Product", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

            Exit Sub

        End If

        ' The prompt comes after all the rule checks, so the user is only asked when the deletion
        ' would be allowed.
        If MessageBox.Show("Are you sure you want to delete the selected product?", "Delete Selected Product", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then

            e.Cancel = True

            Exit Sub

        End If

        ' Rows still in the Added state were never saved, so they have no allocation to remove.
        If CType(e.Row.DataBoundItem, DataRowView).Row.RowState <> DataRowState.Added Then

            ' If element was not added to database, we do not need to remove the (nonexistent) allocation or element.

            If IXTETOR.Helpers.IsDBNull(e.Row.Cells("ElementId").Value) = False Then

                ' The ElementId and SKU are what DeleteAllocations passes to
                ' StockControl.DeallocateProduct; rows without an ElementId are not queued.
                Dim DeletedAllocation As New Allocation
                DeletedAllocation.ElementId = e.Row.Cells("ElementId").Value
                DeletedAllocation.Sku = e.Row.Cells("StockCode").Value

                ' Add element to list so appropriate code in save click (delete orderelement) can be processed. This is required to persist the element deletion and allocation to the database, as the datagrid is not directly bound.
                _DeletedAllocations.Add(DeletedAllocation)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets display values for a row dropped onto the order, or reloads allocations for the whole
    ''' grid for any other addition, then updates the row total.
    ''' </summary>
    Private Sub DataGrid1_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DataGrid1.RowsAdded

        ' _DisableDataGridChangeEvents lets code that fills the grid suppress this handler.
        If _DisableDataGridChangeEvents = True Then

            Exit Sub

        End If

        ' Once any row exists, the hint asking the user to drag products here is hidden.
        lblDragProductsHere.Visible = False

        ' The drag path sets defaults only for the row at e.RowIndex and clears
        ' _NewItemDraggedToOrder afterwards, so only the first RowsAdded after a drag takes this
        ' branch.
        If _NewItemDraggedToOrder Then

            If DataGrid1.Columns.Contains("Free") Then

                If ProductsViewModel.IsProductAllocatable(e.RowIndex) Then

                    ' Free starts as "0/" plus the stock level, e.g. "0/12" for a level of 12,
                    ' until LoadFreeStock replaces it with the real free figure.
                    Dim maxQty As Integer = StockLevel(DataGrid1.Rows(e.RowIndex).Cells("StockCode").Value, Nothing)
                    DataGrid1.Rows(e.RowIndex).Cells("Free").Value = "0" & "/" & maxQty
                    DataGrid1.Rows(e.RowIndex).Cells("Free").Style.ForeColor = Color.Black

                Else

                    DataGrid1.Rows(e.RowIndex).Cells("Free").Value = "N/A"
                    DataGrid1.Rows(e.RowIndex).Cells("Free").Style.ForeColor = Color.Gray

                End If

            End If

            If DataGrid1.Columns.Contains("Allocated") Then

                If ProductsViewModel.IsProductAllocatable(e.RowIndex) = False Then

                    ' The cell type is switched to String so the "N/A" marker can be stored in an
                    ' otherwise numeric column.
                    DataGrid1.Rows(e.RowIndex).Cells("Allocated").ValueType = GetType(String)
                    DataGrid1.Rows(e.RowIndex).Cells("Allocated").Value = "N/A"
                    DataGrid1.Rows(e.RowIndex).Cells("Allocated").Style.ForeColor = Color.Gray

                Else

                    ' Allocatable rows get a Decimal cell starting at zero, which
                    ' AllocateStockForSingleLineItem can later raise.
                    DataGrid1.Rows(e.RowIndex).Cells("Allocated").ValueType = GetType(Decimal)
                    DataGrid1.Rows(e.RowIndex).Cells("Allocated").Style.ForeColor = Color.Black
                    DataGrid1.Rows(e.RowIndex).Cells("Allocated").Value = 0

                End If

            End If

            If DataGrid1.Columns.Contains("StockLevel") Then

                ' StockLevel is filled for the new row whether or not the product is allocatable.
                DataGrid1.Rows(e.RowIndex).Cells("StockLevel").Value = StockLevel(DataGrid1.Rows(e.RowIndex).Cells("StockCode").Value, Nothing)

            End If

            _NewItemDraggedToOrder = False

        Else

            ' Any addition other than a drag reloads every row's allocation from stock records,
            ' which also clears _AllocationsChanged.
            LoadAllocations()

        End If

        ' Only the row at e.RowIndex, the first of the added range, has its total updated.
        UpdateTotalColumn(DataGrid1.Rows(e.RowIndex))

    End Sub

#End Region

#Region "Toolbutton Handlers"

    ''' <summary>
    ''' Reloads the Free and StockLevel columns for every row from current stock figures.
    ''' </summary>
    Private Sub tsbRefreshOnHandStock_Click(sender As Object, e As EventArgs) Handles tsbRefreshStockLevels.Click

        LoadFreeStock()

    End Sub

#End Region

    ''' <summary>
    ''' Makes two passes over the grid, one for overallocation and one for stock that has become
    ''' free, and asks the user after each; either Yes leads to a single reallocation of all line
    ''' items.
    ''' </summary>
    Private Sub RecheckAllocations()

        Dim AllocationsChanged As Boolean = False
        Dim ProductOverallocated As Boolean = False

        If DataGrid1.Columns.Contains("Free") Then

            For Each Row As DataGridViewRow In DataGrid1.Rows

                ' Non-allocatable and delivered rows cannot be overallocated for this purpose.
                If ProductsViewModel.IsProductAllocatable(Row.Index) = False Or ProductsViewModel.IsElementsStatusDelivered(Row) = True Then Continue For

                ' If free stock is negative, then current allocations need to be removed.
                If StockControl.FreeStockLevel(Row.Cells("StockCode").Value, _OrderNo, Nothing) - ProductsViewModel.AmountOfStockAllocatedToThisOrderBySku(Row.Cells("StockCode").Value) < 0 Then

                    ' Example: free stock 5 while the grid allocates 7 of that SKU gives -2, so
                    ' the order is overallocated.
                    ProductOverallocated = True

                End If

            Next

        End If

        If ProductOverallocated = True Then

            If MessageBox.Show("Products for one or more of the items on this order have been overallocated." & vbCrLf & vbCrLf & "This can occur if you allocated products to this order, but did not physically put the products to one side, and someone else sold the products via the EPOS system." & vbCrLf & vbCrLf & "Would you like to deallocate stock from this order now?", "Dellocate Stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                AllocationsChanged = True

            End If

        End If

        ' The second pass looks for rows still short of stock where free stock exists.
        Dim FreeStockAvailableForAllocation As Boolean = False

        If DataGrid1.Columns.Contains("Free") Then

            For Each Row As DataGridViewRow In DataGrid1.Rows

                ' This pass checks every allocatable row, with no delivery-status test.
                If ProductsViewModel.IsProductAllocatable(Row.Index) Then

                    ' Detect if user needs to order more stock in order to allocate a sufficient amount to this order.
                    Dim dif As Integer = Row.Cells("Quantity").Value - Row.Cells("Allocated").Value
                    ' Example: quantity 10 and allocated 6 gives dif 4; with free stock 8 and the
                    ' grid allocating 6 of the SKU, 2 remain, so allocation is offered.
                    If dif > 0 Then

                        Dim TotalAllocationByThisOrderAlreadyInDataGrid As Integer = ProductsViewModel.AmountOfStockAllocatedToThisOrderBySku(Row.Cells("StockCode").Value)
                        Dim AvailableToAllocate As Integer = StockControl.FreeStockLevel(Row.Cells("StockCode").Value, _OrderNo, Nothing) - TotalAllocationByThisOrderAlreadyInDataGrid

                        If AvailableToAllocate > 0 Then

                            FreeStockAvailableForAllocation = True

                        End If

                    End If

                End If

            Next

        End If

        If FreeStockAvailableForAllocation = True Then

            If MessageBox.Show("Stock has become available that may be allocated to this order." & vbCrLf & vbCrLf & "Would you like to allocate available stock to this order now?", "Allocate Stock", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                AllocationsChanged = True

            End If

        End If

        ' Reallocates once even if both prompts were answered Yes, and sets _AllocationsChanged,
        ' which LoadAllocations clears.
        If AllocationsChanged = True Then

            AllocateStockForAllLineItems()
            _AllocationsChanged = True

        End If

    End Sub

    ''' <summary>
    ''' Returns True at the first allocatable row; an empty grid returns False.
    ''' </summary>
    Private Function OrderHasAllocatableItems() As Boolean
        For Each Row As DataGridViewRow In DataGrid1.Rows

            If ProductsViewModel.IsProductAllocatable(Row.Index) Then

                Return True

            End If

        Next
        Return False
    End Function

    ''' <summary>
    ''' Needs the Free column; rows go in grid order, and because each row's available figure
    ''' subtracts the SKU's running total in the grid, earlier rows for the same SKU take stock
    ''' first.
    ''' </summary>
    Private Sub AllocateStockForAllLineItems()

        If DataGrid1.Columns.Contains("Free") Then

            For Each Row As DataGridViewRow In DataGrid1.Rows

                ' Do not allocate stock for a product that has been delivered, or is not allocatable.
                If Not ProductsViewModel.IsElementsStatusDelivered(Row) And ProductsViewModel.IsProductAllocatable(Row.Index) Then

                    AllocateStockForSingleLineItem(Row)

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' Uses the same required and available figures as AllocateStockForSingleLineItem without
    ''' allocating, and returns True at the first row where both are positive; rows with a negative
    ''' quantity still have Allocated set to 0 here.
    ''' </summary>
    Private Function AnyStockLeftToAllocate() As Boolean

        For Each Row As DataGridViewRow In DataGrid1.Rows

            If ProductsViewModel.IsProductAllocatable(Row.Index) Then

                ' Rows holding the "N/A" string are skipped before any numeric comparison on that
                ' cell.
                If Row.Cells("Allocated").ValueType Is GetType(String) AndAlso Row.Cells("Allocated").Value.ToString = "N/A" Then Continue For

                If Row.Cells("Quantity").Value < 0 Then

                    Row.Cells("Allocated").Value = 0

                Else

                    ' Cannot allocate too much in the case of theatre quote so no need to check
                    If Statuses.IsQuote(cbxStatus.SelectedValue, Nothing) Then

                        ' For a quote status, rows whose quantity is at least their allocation are
                        ' skipped outright.
                        If Row.Cells("Quantity").Value >= Row.Cells("Allocated").Value Then

                            Continue For

                        End If

                    End If

                    ' Calculate how much stock is needed for this order.
                    Dim AllocationRequired As Integer = 0
                    ' Example: quantity 10 and allocated 4 need 6 more.
                    AllocationRequired = Row.Cells("Quantity").Value - Row.Cells("Allocated").Value

                    ' Calculate how much stock the user has available to allocate
                    Dim ActualAvailableToAllocate As Integer = StockControl.FreeStockLevel(Row.Cells("StockCode").Value, _OrderNo, Nothing) - ProductsViewModel.AmountOfStockAllocatedToThisOrderBySku(Row.Cells("StockCode").Value)

                    ' Available is free stock minus the SKU's grid total; both figures must be
                    ' positive for stock to be left to allocate.
                    If ActualAvailableToAllocate > 0 AndAlso AllocationRequired > 0 Then

                        Return True

                    End If

                End If

            End If

        Next

        Return False

    End Function

    ''' <summary>
    ''' Moves one row's allocation toward its quantity within free stock, or trims it when the SKU's
    ''' grid total exceeds free stock; it changes only the grid cell, not stock records.
    ''' </summary>
    Private Sub AllocateStockForSingleLineItem(Row As DataGridViewRow)

        If ProductsViewModel.IsProductAllocatable(Row.Index) Then

            ' A cell holding the "N/A" string is left alone even if the product reports as
            ' allocatable.
            If Row.Cells("Allocated").ValueType Is GetType(String) AndAlso Row.Cells("Allocated").Value.ToString = "N/A" Then Exit Sub

            If Row.Cells("Quantity").Value < 0 Then

                ' If this is a returned item, set allocations to zero and exit sub so we do not try to allocate stock to this less 
                ' the negative signs would cancel out and we would erroneously allocate stock. 
                Row.Cells("Allocated").Value = 0

                Exit Sub

            End If

            ' Cannot allocate too much in the case of theatre quote so no need to check
            If Statuses.IsQuote(cbxStatus.SelectedValue, Nothing) Then

                ' For a quote status the allocation is left unchanged whenever it does not exceed
                ' the quantity.
                If Row.Cells("Quantity").Value >= Row.Cells("Allocated").Value Then

                    Exit Sub

                End If

            End If

            ' Calculate how much stock is needed for this order.
            Dim AllocationRequired As Integer = 0
            ' Worked out before any adjustment; the final check below reuses this value.
            AllocationRequired = CInt(Row.Cells("Quantity").Value - Row.Cells("Allocated").Value)

            ' Calculate how much stock the user has available to allocate
            Dim AvailableToAllocate As Integer = StockControl.FreeStockLevel(Row.Cells("StockCode").Value, _OrderNo, Nothing)

            ' Deduct stock already allocated to this order
            Dim ActualAvailableToAllocate As Integer = 0
            ' The grid total includes this row's own current allocation, so a negative result
            ' means the grid claims more of the SKU than is free.
            ActualAvailableToAllocate = AvailableToAllocate - ProductsViewModel.AmountOfStockAllocatedToThisOrderBySku(Row.Cells("StockCode").Value)

            If ActualAvailableToAllocate < 0 Then

                ' Remove allocation if required:
                If (ActualAvailableToAllocate * -1) >= Row.Cells("Allocated").Value Then

                    ' Example: free 5 and grid total 8 gives -3; an allocation of 2 drops to 0,
                    ' while an allocation of 4 drops to 1.
                    Row.Cells("Allocated").Value = 0

                Else

                    ' Remove a small part of the allocation
                    Row.Cells("Allocated").Value -= (ActualAvailableToAllocate * -1)

                End If

            Else

                ' Allocate as much as possible according to how much free stock there is.

                If AllocationRequired > 0 Then

                    ' Example: quantity 10 and allocated 4 need 6; with 9 available the allocation
                    ' becomes 10, with 2 available it becomes 6.
                    If ActualAvailableToAllocate >= AllocationRequired Then

                        Row.Cells("Allocated").Value = Row.Cells("Quantity").Value

                    Else

                        Row.Cells("Allocated").Value += ActualAvailableToAllocate

                    End If

                End If

            End If

            ' A negative requirement means the allocation is above the quantity; e.g. quantity 3
            ' and allocated 5 sets Allocated to 3, after any adjustment above.
            If AllocationRequired < 0 Then

                ' Allocate the fully amount when returning stock to the warehouse - there's no benefit in de-allocating the warehouse
                ' stock at this point if we are going to de-allocate everything when we are cancelling/allowing/ammending the returned item.

                Row.Cells("Allocated").Value = Row.Cells("Quantity").Value

            End If

        End If

    End Sub

    ''' <summary>
    ''' Zeroes the allocation of every allocatable row, delivered ones included, and only when the
    ''' Free column exists; stock records are not touched.
    ''' </summary>
    Private Sub DeallocateStockForAllLineItems()

        If DataGrid1.Columns.Contains("Free") Then

            For Each Row As DataGridViewRow In DataGrid1.Rows

                If Not ProductsViewModel.IsProductAllocatable(Row.Index) Then Continue For
                DeallocateStockForSingleLineItem(Row)

            Next

        End If

    End Sub

    ''' <summary>
    ''' Does nothing when the grid has no Allocated column.
    ''' </summary>
    Private Sub DeallocateStockForSingleLineItem(Row As DataGridViewRow)

        If DataGrid1.Columns.Contains("Allocated") Then

            Row.Cells("Allocated").Value = 0

        End If

    End Sub

    ''' <summary>
    ''' Returns True at the first bound row in the Added state; otherwise the function ends and
    ''' returns the Boolean default, False.
    ''' </summary>
    Private Function OrderContainsAddedRows() As Boolean
        Dim DataRow As DataRow
        For Each Row As DataGridViewRow In DataGrid1.Rows
            DataRow = CType(Row.DataBoundItem, DataRowView).Row
            If DataRow.RowState = DataRowState.Added Then Return True
        Next
    End Function

    ''' <summary>
    ''' Releases each queued allocation in StockControl by SKU and element id; the list is not
    ''' cleared here, so a second call repeats the same calls.
    ''' </summary>
    Private Sub DeleteAllocations()

        For Each a As Allocation In _DeletedAllocations

            StockControl.DeallocateProduct(a.Sku, a.ElementId, Nothing)

        Next

    End Sub

    ''' <summary>
    ''' Reads each allocatable row's saved allocation from StockControl by SKU and ElementId and
    ''' marks other rows "N/A"; _AllocationsChanged is cleared even when the column is absent.
    ''' </summary>
    Private Sub LoadAllocations()

        If DataGrid1.Columns.Contains("Allocated") Then

            For Each Row As DataGridViewRow In DataGrid1.Rows

                If ProductsViewModel.IsProductAllocatable(Row.Index) = False Then

                    Row.Cells("Allocated").ValueType = GetType(String)
                    Row.Cells("Allocated").Value = "N/A"
                    Row.Cells("Allocated").Style.ForeColor = Color.Gray
                    ' Only the colour of Free is set here; its value comes from LoadFreeStock.
                    Row.Cells("Free").Style.ForeColor = Color.Gray

                    Continue For

                End If

                ' The grid now mirrors stored allocations, discarding unsaved allocation edits.
                Row.Cells("Allocated").Value = StockControl.AllocatedStockLevel(Row.Cells("StockCode").Value, Row.Cells("ElementId").Value, Nothing)
                Row.Cells("Allocated").Style.ForeColor = Color.Black
                Row.Cells("Free").Style.ForeColor = Color.Black

            Next

        End If

        _AllocationsChanged = False

    End Sub

    ''' <summary>
    ''' Fills Free as "available/level", where available is free stock less the SKU's grid total,
    ''' and refreshes StockLevel for every row.
    ''' </summary>
    Private Sub LoadFreeStock()

        If DataGrid1.Columns.Contains("Free") Then

            For Each Row As DataGridViewRow In DataGrid1.Rows

                If ProductsViewModel.IsProductAllocatable(Row.Index) = False Then

                    Row.Cells("Free").ValueType = GetType(String)
                    Row.Cells("Free").Value = "N/A"
                    Row.Cells("Free").Style.ForeColor = Color.Gray

                    Continue For

                End If

                Dim CurrentFreeStock As Integer = StockControl.FreeStockLevel(Row.Cells("StockCode").Value, _OrderNo, Nothing)
                Dim StockLvl As Integer = StockLevel(Row.Cells("StockCode").Value, Nothing)

                ' Deduct stock already allocated to this order
                Row.Cells("Free").Value = CStr(CurrentFreeStock - ProductsViewModel.AmountOfStockAllocatedToThisOrderBySku(Row.Cells("StockCode").Value)) & "/" & CStr(StockLvl)
                ' Example: free 10, grid allocates 3 and level 15 shows "7/15"; the first figure
                ' goes negative when the grid allocates more than is free.
                Row.Cells("Free").Style.ForeColor = Color.Black

            Next

        End If

        ' StockLevel is refreshed for all rows, allocatable or not.
        If DataGrid1.Columns.Contains("StockLevel") Then

            For Each Row As DataGridViewRow In DataGrid1.Rows

                Row.Cells("StockLevel").Value = StockLevel(Row.Cells("StockCode").Value, Nothing)

            Next

        End If

    End Sub

End Class
