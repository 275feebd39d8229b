' Handles stock allocation around order status changes, along with most of the order form's grid,
' payment, discount and note interactions. When the status combo moves an order between quote,
' inactive and active statuses, UpdateAllocationsOnOrderStatusChange asks the user and then
' allocates or deallocates stock across the line items. On a move from active to inactive it also
' uses GetItemReceivedChanges to fill a stock changes dialog with delivered, stock-controlled
' items that can be booked back in. Grid and toolbar handlers pass their edits, deletes, drops and
' double-clicks to shared helpers such as AddItemBySKU, UpdateProductRow, UpdateAllProductTotals
' and UpdateTotals. Handlers share state through form fields such as _StockLevelChanges,
' _Initialised, _OriginalOrderStatus and the saved date values, so each date picker's Enter
' handler must run before its KeyUp handler can restore a value.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports IXTETOR.Orders.OrderDetails
Imports Pelviria.Pro.WPF.ViewModels.Orders
Imports IXTETOR.Customers.Relationships
Imports IXTETOR.Orders
Imports IXTETOR.Signature
Imports Pelviria.Pro.WPF.EntitySelectors
Imports AquilaControls
Imports Pelviria.Constants.Events.Orders.OrderDetail.Product.Events
Imports Pelviria.Pro.WPF.ViewModels
Imports IXTETOR.db
Imports Pelviria.Extensions
Imports Pelviria.Pro.WPF.Core.Services

Partial Public Class frmOrder
    Inherits Form


#Region "Private Sub NEW"
    ''' <summary>
    ''' Compares _OriginalOrderStatus with the status now selected in cbxStatus, and acts only when
    ''' OrderHasAllocatableItems returns true. Only the four transitions below raise a prompt; any
    ''' other pair, such as quote to inactive or active to active, does nothing here.
    ''' </summary>
    Private Sub UpdateAllocationsOnOrderStatusChange(StatusId As Integer)
        'Check to see whether Stock Control is enabled
        If OrderHasAllocatableItems() Then
            ' VB's And does not short-circuit, so both status tests are evaluated; the ElseIf
            ' chain is tested in order and only the first matching transition runs.
            If IXTETOR.Orders.Statuses.IsQuote(_OriginalOrderStatus) And IXTETOR.Orders.Statuses.IsActive(cbxStatus.SelectedValue) Then
                'Quote -> Order
                'Prompt to see whether they want us to allocate stock across the order where possible
                If MessageBox.Show("You have changed this order from a quote to an active status." _
                    & System.Environment.NewLine & System.Environment.NewLine & "Would you like to allocate available stock to this order now?",
                    "Allocate Stock",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question) = DialogResult.No Then
                    'Do Nothing
                Else
                    ' Any answer other than No reaches this call, so allocation runs on Yes.
                    AllocateStockForAllLineItems()
                End If

            ElseIf IXTETOR.Orders.Statuses.IsInactive(_OriginalOrderStatus) And IXTETOR.Orders.Statuses.IsActive(cbxStatus.SelectedValue) Then
                'Paused Order -> Order
                'Prompt to see whether they want us to allocate stock across the order where possible
                If MessageBox.Show("You have changed this order from an inactive order status to an active status." _
                    & System.Environment.NewLine & System.Environment.NewLine & "Would you like to allocate available stock to this order now?",
                    "Allocate Stock",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question) = DialogResult.No Then
                    'Do Nothing
                Else
                    AllocateStockForAllLineItems()
                End If
            ElseIf IXTETOR.Orders.Statuses.IsActive(_OriginalOrderStatus) And IXTETOR.Orders.Statuses.IsQuote(cbxStatus.SelectedValue) Then
                'Order -> Quote
                'Prompt to see whether they want us to deallocate stock across the order where possible
                If MessageBox.Show("You have changed this order from an active status to a quote." _
                    & System.Environment.NewLine & System.Environment.NewLine & "Would you like to deallocate stock from this order now?",
                    "Deallocate Stock",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question) = DialogResult.No Then
                    'Do Nothing
                Else
                    ' Active to quote only deallocates; unlike the active to inactive branch, it
                    ' shows no book-back-in dialog and does not call LoadFreeStock.
                    DeallocateStockForAllLineItems()
                End If
            ElseIf IXTETOR.Orders.Statuses.IsActive(_OriginalOrderStatus) And IXTETOR.Orders.Statuses.IsInactive(cbxStatus.SelectedValue) Then
                'Order -> Inactive
                'Prompt to see whether they want us to deallocate stock across the order where possible
                If MessageBox.Show("You have changed this order from an active status to an inactive order status." _
                    & System.Environment.NewLine & System.Environment.NewLine & "Would you like to deallocate stock from this order now?",
                    "Deallocate Stock",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question) = DialogResult.Yes Then

                    ' This branch tests for Yes rather than No, so the deallocation, the
                    ' book-back-in dialog and the free stock reload all run only when the user
                    ' answers Yes.
                    DeallocateStockForAllLineItems()


                    'Check to see whether we've delivered some items on the order (and thus might have something to book back in to stock)
                    If ProductsViewModel.AnyProductsHaveBeenDelivered() Then

                        ' The dialog is created before it is filled, so that
                        ' GetItemReceivedChanges can write rows straight into its DsStockChanges1
                        ' dataset.
                        Dim frmPUSL As New frmPurchaseUpdateStockLevels
                        GetItemReceivedChanges(frmPUSL.DsStockChanges1)
                        ' When no qualifying rows were found, the form is disposed without ever
                        ' being shown.
                        If frmPUSL.DsStockChanges1.StockChanges.Rows.Count = 0 Then
                            frmPUSL.Dispose()
                        Else
                            frmPUSL.lblHeaderText.Text = "Some of the products on this order have been delivered, if you have received the delivered products back into stock, Pelviria can automatically book these products back into stock for you and add them to your stock levels." & vbCrLf & vbCrLf & "Please review the stock level changes below and choose which stock levels you wish to update."
                            frmPUSL.ShowDialog()
                            frmPUSL.Dispose()
                        End If

                    End If

                    ' Reloads free stock after both the deallocation and any booking back into
                    ' stock, so the levels shown on the form reflect both steps.
                    LoadFreeStock()
                Else
                    'Do Nothing
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' Walks every row of dtOrderDetails and adds one StockChangesRow to ds for each line item
    ''' whose StatusId is 5 and whose stock code has stock control enabled. Rows with any other
    ''' status, or without stock control, are skipped with Continue For.
    ''' </summary>
    Private Sub GetItemReceivedChanges(ByRef ds As dsStockChanges)
        '"Fully" book items back into stock if the order is paused and can possible have its stock deallocated
        For Each dr As DataRow In dtOrderDetails.Rows
            Dim sku As String = String.Empty
            Dim qty As Integer
            Dim desc As String = String.Empty
            Select Case dr.RowState
                ' Reading a field of a deleted DataRow without DataRowVersion.Original throws
                ' DeletedRowInaccessibleException, so deleted rows take their status, code,
                ' quantity and description from the original version.
                Case DataRowState.Deleted
                    'item has been deleted
                    If Not dr("StatusId", DataRowVersion.Original) = 5 Then
                        'order is not already delivered
                        Continue For
                    End If
                    sku = dr("StockCode", DataRowVersion.Original)
                    qty = dr("Quantity", DataRowVersion.Original)
                    desc = dr("ElementDescription", DataRowVersion.Original)
                Case Else
                    If Not dr("StatusId") = 5 Then
                        'order is not already delivered
                        Continue For
                    End If
                    sku = dr("StockCode")
                    qty = dr("Quantity")
                    desc = dr("ElementDescription")
            End Select

            ' Stock control is checked after the row values are read, because the stock code comes
            ' from a different row version depending on the row state.
            If Not IXTETOR.Products.StockControlEnabled(sku) Then
                'no stock control on item
                Continue For
            End If

            Dim drNew As dsStockChanges.StockChangesRow = ds.StockChanges.NewRow()

            drNew.Sku = sku
            drNew.Description = desc
            drNew.Qty = qty
            ' The sign of the quantity picks the direction and the quantity is stored unchanged:
            ' qty -2 gives "Remove from Stock" with Qty -2, while qty 3 or qty 0 gives "Add to
            ' Stock".
            If qty < 0 Then
                drNew.Direction = "Remove from Stock"
            Else
                drNew.Direction = "Add to Stock"
            End If
            ' Every generated row starts with Update set to True.
            drNew.Update = True
            ds.StockChanges.Rows.Add(drNew)
        Next
    End Sub

#End Region

#Region "Public Sub"
    ''' <summary>
    ''' If the datagrid is now readonly (ie we are allowing people to charge materials to the order) then change the text to read "(read only)" as a visual indicator to say no changes to the order would be allowed
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DataGrid1_ReadOnlyChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.ReadOnlyChanged
        ' Mirrors the grid's ReadOnly state in the tab caption each time that state changes.
        If DataGrid1.ReadOnly Then
            tpOrderItems.Text = "Order Items (read only)"
        Else
            tpOrderItems.Text = "Order Items"
        End If
    End Sub

    ''' <summary>
    ''' Commits the combobox to the underlying data when the user selects a value there
    ''' </summary>
    ''' <remarks>Implementing this code as per the MSDN link http://support.microsoft.com/kb/323497 </remarks>
    Private Sub DataGrid1_CurrentCellDirtyStateChanged(sender As Object, e As EventArgs) Handles DataGrid1.CurrentCellDirtyStateChanged
        ' Only the StatusId column is committed as soon as it becomes dirty, so a status chosen in
        ' its combobox reaches the bound row without waiting for the cell to lose focus; other
        ' columns keep the normal commit when the cell is left.
        If DataGrid1.Columns(DataGrid1.CurrentCell.ColumnIndex).Name = "StatusId" Then
            DataGrid1.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Reverses each recorded change by applying its negated quantity: a recorded Qty of 4 for a
    ''' SKU calls UpdateStockLevel with -4, and a Qty of -1 calls it with 1. The list is not cleared
    ''' here, so ClearStockLevelChangeHistory has to follow, or a second call would apply the same
    ''' reversals again.
    ''' </summary>
    Private Sub BackOutStockLevelChanges()
        'For each stock item, back out the stock level change in stockvalue table
        For Each StockLevelChange As OrderDetailsProductsViewModel.StockLevelChange In _StockLevelChanges
            IXTETOR.Products.UpdateStockLevel(StockLevelChange.Sku, StockLevelChange.Qty * -1, True)
        Next
    End Sub

    Private Sub ClearStockLevelChangeHistory()
        _StockLevelChanges.Clear()
    End Sub
#End Region

    ''' <summary>
    ''' Handling DataError at all stops the DataGridView from showing its default error dialog, and
    ''' because this handler is empty, data errors in the grid are dropped without any message.
    ''' </summary>
    Private Sub DataGrid1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGrid1.DataError
    End Sub

    ''' <summary>
    ''' If there are no rows in the grid then display the drag and drop information label
    ''' </summary>
    ''' <remarks>Otherwise we display the column grid titles with nothing underneath, which looks a bit unprofessional!</remarks>
    Private Sub DataGrid1_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) Handles DataGrid1.RowsRemoved
        ' The drag-and-drop label is shown again only when the last row is gone, but the totals
        ' are recalculated after every removal.
        If DataGrid1.Rows.Count = 0 Then lblDragProductsHere.Visible = True
        UpdateTotals()
    End Sub

    Private Sub lblDragProductsHere_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblDragProductsHere.DragDrop
        Try
            ' Expects an ArrayList of "Type:Id" strings. Only entries whose first part is "Stock"
            ' are added, with the second part converted by CInt; for example "Stock:1042" adds SKU
            ' 1042, and other prefixes are skipped. A non-numeric id makes CInt throw, the catch
            ' shows the message, and items earlier in the list stay added.
            If e.Data.GetDataPresent("System.Collections.ArrayList") Then
                Dim arrListItems As ArrayList = e.Data.GetData("System.Collections.ArrayList")
                For Each strListItem As String In arrListItems
                    Dim arrItemDetails() As String = Split(strListItem, ":")
                    If arrItemDetails(0) = "Stock" Then
                        lblDragProductsHere.Visible = False
                        AddItemBySKU(CInt(arrItemDetails(1)), True)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub lblDragProductsHere_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lblDragProductsHere.DragOver
        Try
            ' Offers Copy for whatever is dragged over the label; the check on the data format
            ' happens only in DragDrop.
            e.Effect = DragDropEffects.Copy
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub tsbDeleteProduct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDeleteProduct.Click
        Try
            ' Turns a cell selection into a selection of its row, so that SelectedRows below is
            ' not empty when only a cell was clicked.
            If DataGrid1.SelectedCells.Count > 0 Then
                DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Selected = True
            End If
            If DataGrid1.SelectedRows.Count = 0 Then
                MessageBox.Show("No product selected", "Delete Selected Product", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Runs the same UserDeletingRow handler the grid raises for a user delete, with a
            ' Nothing sender, so a cancel set by that handler also stops the toolbar delete; the
            ' row is removed only when Cancel stays False.
            Dim rowCancelArgs = New DataGridViewRowCancelEventArgs(DataGrid1.Rows(DataGrid1.SelectedRows(0).Index))
            DataGrid1_UserDeletingRow(Nothing, rowCancelArgs)
            If Not rowCancelArgs.Cancel Then
                DataGrid1.Rows.RemoveAt(DataGrid1.SelectedRows(0).Index)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not delete product - " & ex.Message, "Delete Selected Product", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub DataGrid1_RowHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGrid1.RowHeaderMouseClick
        ' Selects the row's first cell as well as the row, so both SelectedCells and SelectedRows
        ' point at the clicked row for the toolbar handlers that read them.
        DataGrid1.Rows(e.RowIndex).Cells(0).Selected = True
        DataGrid1.Rows(e.RowIndex).Selected = True
        Exit Sub
    End Sub

    Private Sub tsbViewAllocations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbViewAllocations.Click
        If DataGrid1.SelectedCells.Count > 0 Then
            DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Selected = True
        End If
        If DataGrid1.SelectedRows.Count = 0 Then
            MessageBox.Show("No product selected", "View Product Allocations", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Opens the allocations window for the StockCode of the first selected row, resolving the
        ' message bus from the Unity container, and shows it as a modeless MDI child of frmMain,
        ' so it is not disposed here.
        Dim frmViewStockAlloc As New frmViewStockAllocations(DataGrid1.SelectedRows(0).Cells("StockCode").Value, Unity.UnityContainerExtensions.Resolve(Of MessageBus.IMessageBus)(Pro.WPF.IoC.Container))
        frmViewStockAlloc.MdiParent = frmMain
        frmViewStockAlloc.Show()
    End Sub

    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If e.KeyCode = Keys.Delete Then
            If DataGrid1.SelectedCells.Count > 0 Then
                ' In these three columns, Delete promotes the cell selection to a full row
                ' selection so the key acts on the whole row; in other columns the key acts on the
                ' cell only.
                Select Case DataGrid1.Columns(DataGrid1.SelectedCells(0).ColumnIndex).Name
                    Case "StockCode", "Manufacturer", "ElementDescription"
                        DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Selected = True
                End Select
            End If
        End If
    End Sub
    Private Sub tsbProductSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbProductSearch.Click
        Dim frmOPS As New frmOrderStockPicker
        ' The picker takes trade mode from the trade sale checkbox; the chosen SKU is added only
        ' when it returns OK, and the picker is disposed either way.
        frmOPS.TradeMode = cbTradeSale.Checked
        If frmOPS.ShowDialog = Windows.Forms.DialogResult.OK Then
            AddItemBySKU(frmOPS.SKU, False)
        End If
        frmOPS.Dispose()
        Exit Sub
    End Sub
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        'Launch edit window for product row
        Try
            ' Double-clicks on the Comments column go to EnterComments before the permission
            ' check, so editing comments does not need ALLOW_STOCK_EDIT.
            If DataGrid1.Columns(DataGrid1.CurrentCell.ColumnIndex).HeaderText = "Comments" Then
                EnterComments(Me, Nothing)
                Exit Sub
            End If
            If Not IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_STOCK_EDIT") Then
                MessageBox.Show("You do not have permission to edit products." & vbCrLf & vbCrLf, "No Permission", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim SKU As String = String.Empty
            ' StatusesAllowEdit is True only when the row's StatusId cell holds 5; it is passed as
            ' the last argument to ShowProductEditForm.
            Dim StatusesAllowEdit As Boolean = CType(DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("StatusId"), DataGridViewComboBoxCell).Value = 5
            If DataGrid1.SelectedCells.Count > 0 Then
                DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Selected = True
            End If

            ' The SKU is read from the first cell of the first selected row, after that row has
            ' been selected from the cell selection above.
            SKU = DataGrid1.SelectedRows.Item(0).Cells(0).Value

            frmStock.ShowProductEditForm(SKU, FormCreateReasons.fcrEdit, False, 0, 0, Me, True, StatusesAllowEdit)
            ' The editor saves the product itself; the row rereads it, prices included.
            Dim Results As New frmStock.ProductEditFormResults With {.PriceChanged = True}
            If Results IsNot Nothing Then
                ' Passes the DataRowView bound to the selected grid row, so UpdateProductRow
                ' writes straight into the bound order details row.
                UpdateProductRow(SKU, DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).DataBoundItem, Results)

            End If
        Catch ex As Exception
            MessageBox.Show("Could not launch product editor." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the product by SKU and rewrites prices, manufacturer, description and the
    ''' allocatable flag on the bound row between BeginEdit and EndEdit, so the grid sees one
    ''' committed change; afterwards the line and order totals are recomputed. Any exception is
    ''' shown in a message box.
    ''' </summary>
    Private Sub UpdateProductRow(ByVal SKU As Integer, ByRef RowToUpdate As DataRowView, ByVal ProductEditResults As frmStock.ProductEditFormResults)
        Try
            Dim ChangeForOrderOnly As Boolean = False
            Dim ChangeApplyToAllOrders As Boolean = False

            ' Three price outcomes: with no price change, UnitPrice and BuyPrice are left as they
            ' are; a change for this order only takes both prices from the edit results; otherwise
            ' both come from the reloaded product.
            If ProductEditResults.PriceChanged Then
                If ProductEditResults.ApplyChangesToThisOrderOnly Then
                    ChangeForOrderOnly = True
                Else
                    ChangeApplyToAllOrders = True
                End If
            End If
            RowToUpdate.BeginEdit()

            Dim product As IXTETOR.db.Product = IXTETOR.Products.Product(SKU)

            If ChangeApplyToAllOrders Then
                ' Without a retail margin, UnitPrice is simply CostPrice; with one, ExTaxPrice
                ' derives it from cost and margin. For a trade sale, the next check replaces
                ' either value with the trade price from the edit results, so the derived price is
                ' kept only for retail.
                If product.RetailMargin Is Nothing Then
                    RowToUpdate("UnitPrice") = product.CostPrice
                Else
                    RowToUpdate("UnitPrice") = IXTETOR.Maths.ExTaxPrice(product.CostPrice, product.RetailMargin)
                End If
                If cbTradeSale.Checked Then
                    RowToUpdate("UnitPrice") = ProductEditResults.TradePriceExVAT
                End If
                RowToUpdate("BuyPrice") = product.CostPrice
            ElseIf ChangeForOrderOnly Then
                RowToUpdate("BuyPrice") = ProductEditResults.CostPrice
                If cbTradeSale.Checked = True Then
                    RowToUpdate("UnitPrice") = ProductEditResults.TradePriceExVAT
                Else
                    RowToUpdate("UnitPrice") = ProductEditResults.RetailPriceExVAT
                End If
            End If
            ' A product without a ManufacturerId makes .Value throw, which ends in the catch
            ' message before EndEdit runs.
            RowToUpdate("Manufacturer") = IXTETOR.Manufacturers.Name(product.ManufacturerId.Value)
            RowToUpdate("ElementDescription") = product.Description
            ' A null Allocatable is stored as False, so the column never receives Nothing from
            ' this method.
            If product.Allocatable Is Nothing Then
                RowToUpdate("Allocatable") = False
            Else
                RowToUpdate("Allocatable") = product.Allocatable
            End If


            RowToUpdate.EndEdit()
            ' Per-line totals are refreshed before the order totals, so the order total is
            ' recalculated after each line has been updated.
            UpdateAllProductTotals()
            UpdateTotals()
        Catch ex As Exception
            MessageBox.Show("Could not refresh product row." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub SetCustomerRelationshipToActiveByCustomerId()
        If _CustomerId <= 0 Then
            Exit Sub
        End If
        ' Updates the relationship for IXTETOR.Customers.MaxId(_CustomerId) and for _CustomerId
        ' itself. A zero or negative id skips both.
        IXTETOR.Customers.Relationships.Update(IXTETOR.Customers.MaxId(_CustomerId), IXTETOR.Config.Customers.ActiveRelationship)
        IXTETOR.Customers.Relationships.Update(_CustomerId, IXTETOR.Config.Customers.ActiveRelationship)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Allow the user to remove active invoiced flag, by deleting the date
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dtInvoiced_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtInvoiced.Enter
        ' Remembers the date when the picker is entered, so that declining the unmark prompt in
        ' KeyUp can put it back.
        _InvoicedValue = dtInvoiced.Value
    End Sub
    Private Sub dtInvoiced_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtInvoiced.KeyUp
        ' Delete asks for confirmation. Yes disables the picker and clears cbInvoiced; No restores
        ' the value saved in the Enter handler.
        If e.KeyCode = Keys.Delete Then
            If MessageBox.Show("Are you sure you want to unmark this order as invoiced?", "Invoice Customer", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                dtInvoiced.Enabled = False
                cbInvoiced.Checked = False
            Else
                dtInvoiced.Value = _InvoicedValue
            End If
        End If
    End Sub
    ''' <summary>
    ''' Allow the user to remove active paid flag, by deleting the date
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dtDatePaid_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtDatePaid.Enter
        ' Saved for dtDatePaid_KeyUp, which restores it when the user declines to unmark the order
        ' as paid.
        _DatePaidValue = dtDatePaid.Value
    End Sub
    Private Sub dtDatePaid_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dtDatePaid.KeyUp
        ' Same pattern as the invoiced date: Yes disables the picker and clears cbPaid, while No
        ' puts back the date saved on Enter.
        If e.KeyCode = Keys.Delete Then
            If MessageBox.Show("Are you sure you want to unmark this order as paid?", "Customer Not Paid", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                dtDatePaid.Enabled = False
                cbPaid.Checked = False
            Else
                dtDatePaid.Value = _DatePaidValue
            End If
        End If
    End Sub

    '''<summary>When we refresh the totals, a SelectedValueChanged event is fired which resets the Payment Terms for the order.
    '''While the order is being initialised and the original payment term is above zero, restore the original payment term here.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ddlPaymentTerms_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddlPaymentTerms.SelectedValueChanged
        ' Once _Initialised is True, the user's choice stands. During initialisation a positive
        ' _OriginalPaymentTerms is pushed back into the dropdown, while zero or a negative value
        ' leaves whatever the refresh selected.
        If _Initialised Then
            Exit Sub
        End If
        If _OriginalPaymentTerms <= 0 Then
            Exit Sub
        End If
        ddlPaymentTerms.SelectedValue = _OriginalPaymentTerms
        Exit Sub
    End Sub

    Private Sub ReprintLastReceiptToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReprintLastReceiptToolStripMenuItem.Click
        ' Without a stored receipt nothing happens; otherwise the receipt is printed with the
        ' configured force-preview setting.
        If gReceipt Is Nothing Then
            Exit Sub
        End If
        gReceipt.Print(IXTETOR.Config.EPOS.ReceiptPrinterForcePreview, False)
    End Sub

    Private Sub FlashCommentsTextBox()
        ' Highlights the comments box in khaki and calls DoEvents so the colour is painted before
        ' Timer1 starts; 50 ms later the tick handler turns it white again.
        txtComments.Focus()
        txtComments.BackColor = Color.Khaki
        Application.DoEvents()
        Timer1.Interval = 50
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes it fire only once for each flash.
        Timer1.Enabled = False
        txtComments.BackColor = Color.White
        Exit Sub
    End Sub

    ''' <summary>
    ''' Create or Update a discount on the order
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub tsbDiscountToggle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbDiscountToggle.Click
        Dim frmDED As New frmDiscountEdit
        ' The dialog is given the absolute value of the discount label; for example, a label of
        ' -5.00 opens the dialog with 5.00.
        frmDED.DiscountAmount = IIf(CDec(lblDiscount.Text) < 0, CDec(lblDiscount.Text) * -1, CDec(lblDiscount.Text))
        Dim Results As DialogResult = frmDED.ShowDialog
        If Results = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        ' Hidden loyalty-points products are deleted before the new discount is applied. The line
        ' items are then reloaded from the database, and the form is re-initialised with
        ' _Initialised set to False, so initialisation-only handlers such as
        ' ddlPaymentTerms_SelectedValueChanged run in their initialisation mode.
        IXTETOR.Discount.DeleteHiddenLoyaltyPointsProducts(_OrderNo)
        IXTETOR.Discount.LoyaltyPoints.ApplyLoyaltyDiscountToOrder(_OrderNo, frmDED.DiscountAmount)
        dtOrderDetails = ToDataTable(Of IXTETOR.Orders.OrderDetails.OrderDetailRow)(ListDataTable(_OrderNo))
        _Initialised = False
        InitEditOrder()
        _Initialised = True
        ToggleDiscountItems()

        ' Refreshes the orders list only when that form exists and has not been disposed.
        If OrdersForm IsNot Nothing Then
            If Not OrdersForm.IsDisposed Then
                OrdersForm.ResetListView()
            End If
        End If
    End Sub

    Private Sub dgvPayments_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPayments.CellDoubleClick
        Try

            ' Header double-clicks arrive with RowIndex -1 and are ignored. The payment is taken
            ' from the row of the first selected cell, and the history is reloaded only when the
            ' edit dialog returns OK.
            If e.RowIndex = -1 Then Exit Sub
            Dim rowIndex As Integer = dgvPayments.SelectedCells(0).RowIndex
            Dim dlg As New frmPaymentEdit
            dlg.PaymentId = dgvPayments.Rows(rowIndex).Cells("PaymentId").Value
            If dlg.ShowDialog = DialogResult.OK Then
                PopulatePaymentHistory()
            End If
            dlg.Dispose()
        Catch ex As Exception
            MessageBox.Show("Could not edit transaction - " & vbNewLine & ex.Message, "Edit Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub dgvPayments_KeyUp(sender As Object, e As KeyEventArgs) Handles dgvPayments.KeyUp
        If e.KeyCode = Keys.Delete Then
            Try
                If dgvPayments.SelectedCells.Count = 0 Then
                    MessageBox.Show("Please select a transaction to delete.", "Select Payment", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                If MessageBox.Show("Are you sure you want to delete this transaction?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
                Dim MoneyPrev As Decimal = 0.00
                Dim MoneyCarried As Decimal = 0.00
                ' MoneyTotalOrder is parsed with TryParse, so unreadable text leaves 0 and no
                ' points are deducted. Points are the amount times the configured ratio, converted
                ' with Convert.ToInt32, which rounds halves to even; for example, 12.25 at a ratio
                ' of 2 gives 24.5, so 24 points are deducted.
                Decimal.TryParse(dgvPayments.Rows(dgvPayments.SelectedCells(0).RowIndex).Cells("MoneyTotalOrder").Value, MoneyPrev)
                Dim LoyaltyPointsUseRatio As Decimal = IXTETOR.Config.DiscountLoyaltyPointsPerPoundValue()
                Dim LoyaltyPointsDeduction As Integer = Convert.ToInt32((MoneyPrev + MoneyCarried) * LoyaltyPointsUseRatio)
                IXTETOR.Discount.LoyaltyPoints.DeductPoints(_CustomerNo, LoyaltyPointsDeduction)
                IXTETOR.Payments.Delete(dgvPayments.Rows(dgvPayments.SelectedCells(0).RowIndex).Cells("PaymentId").Value)
                PopulatePaymentHistory()
            Catch ex As Exception
                MessageBox.Show("Could not delete transactions." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub
    Private Sub AddInternalNote()
        ' A note can be added only to a saved order (_OrderNo above zero) with no unsaved changes.
        ' Because And does not short-circuit, DataChanged is still called for a new order.
        If _OrderNo > 0 And DataChanged() = False Then
            Dim frmAddOrderComment As New frmAddOrderComment
            frmAddOrderComment.OrderNo = OrderNo
            If frmAddOrderComment.ShowDialog = Windows.Forms.DialogResult.OK Then
                _InternalNotesChanged = True

                ' The entered comments are appended to Order.PrivateComments, and
                ' _InternalNotesChanged is set so that later code can see that the notes changed.
                Order.PrivateComments &= frmAddOrderComment.Comments

                ' An email is queued only when at least one list item is checked and Recipients is
                ' not empty; its subject combines the username, order number, customer label and
                ' the order comments text.
                If (frmAddOrderComment.ListView1.CheckedItems.Count > 0) Then

                    'Generate the email body

                    Dim strMailBody As String = String.Empty
                    strMailBody &= frmAddOrderComment.Comments & vbNewLine
                    strMailBody &= vbNewLine
                    strMailBody &= "This is an automated email, please do not reply." & vbNewLine
                    strMailBody &= vbNewLine

                    'Send the email to the relevant recipients
                    Dim sendTo As List(Of String) = New List(Of String)
                    If frmAddOrderComment.Recipients IsNot Nothing AndAlso frmAddOrderComment.Recipients.Count > 0 Then
                        sendTo.AddRange(frmAddOrderComment.Recipients.Cast(Of String))
                        IXTETOR.Email.Queue(strMailBody, frmAddOrderComment.Username & " added notes to order " & CStr(OrderNo) & " (" & lblCustomer.Text & " - " & txtComments.Text & ")", sendTo)
                    End If
                End If
                ' A non-empty notes box switches the tab to image 0 and hides the add-note panel.
                If txtInternalNotes.Text <> String.Empty Then
                    tpInternalNotes.ImageIndex = 0
                    pnAddInternalNote.Visible = False
                End If
            End If
            frmAddOrderComment.Dispose()
        Else
            MessageBox.Show("Please apply changes to this order before adding internal notes", "Add Internal Notes", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    Private Sub btnEditComment_Click(sender As Object, e As EventArgs) Handles btnEditComment.Click
        Try
            ' btnEditComment.Tag holds the grid cell the button belongs to; selecting that cell
            ' first lets EnterComments work on it, and _NoteEditing is cleared once the edit is
            ' done.
            CType(btnEditComment.Tag, DataGridViewCell).Selected = True
            EnterComments(Me, Nothing)
            _NoteEditing = False
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnEditComment_MouseMove(sender As Object, e As MouseEventArgs) Handles btnEditComment.MouseMove
        ' _NoteEditing is True while the mouse is over the edit button and is reset to False by
        ' mouse movement over the grid cells.
        _NoteEditing = True
    End Sub

    Private Sub DataGrid1_CellMouseMove(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGrid1.CellMouseMove
        _NoteEditing = False
    End Sub

    Private Sub DataGrid1_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles DataGrid1.ColumnWidthChanged
        If btnEditComment.Visible Then
            ' Places the button's left edge 21 scaled pixels inside the right edge of the resized
            ' column. For example, a column displayed at X 300 with width 120 and gScreenScaling
            ' 1.5 gives 388.5, which the Integer Left rounds to even, giving 388. This runs only
            ' while the button is visible.
            btnEditComment.Left = DataGrid1.GetColumnDisplayRectangle(e.Column.Index, True).X + e.Column.Width - 21 * gScreenScaling
        End If
    End Sub

    Private Sub tsbHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbHelp.Click
        ' Opens the help page for raising a new order.
        PelviriaHelpButton.LaunchHelp("https://help.example/Help/orders_and_quotes_raising_a_new_order")
    End Sub

    Private Sub DataGrid1_Sorted(sender As Object, e As EventArgs) Handles DataGrid1.Sorted
        ' Sorting reorders the bound rows, so the per-line totals are recalculated after every
        ' sort.
        UpdateAllProductTotals()
    End Sub

    Private Sub DataGrid1_DataSourceChanged(sender As Object, e As EventArgs) Handles DataGrid1.DataSourceChanged

    End Sub
End Class
