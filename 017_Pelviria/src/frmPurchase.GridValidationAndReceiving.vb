' Manages the purchase form's item grid and related controls. Cell validation looks up products
' and orders through the IXTETOR library and fills a row's description, supplier code, price,
' quantity and tax from the matched product. Deletion and description checks depend on the status
' chosen in cbxStatus. The paid checkbox confirms with the user, can delete linked cashbook
' payments, then sets Paid and DatePaid on Purchase and flags the form as changed.
' GetItemReceivedChanges compares each detail row's original and current Received flags to build
' stock adjustments, which HandleItemReceivedChanges shows in a dialog only when there are any.
' Several handlers exit while _Initialised is False, so code that changes controls can clear that
' flag to keep them quiet.
Imports IXTETOR

Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only one of the column blocks below acts per call, because each first matches the column
    ''' name of the cell being left. Setting e.Cancel keeps the user in the cell until the value is
    ''' valid or the edit is undone with Esc. An exception is shown as a message, and the edit then
    ''' commits because e.Cancel stays False.
    ''' </summary>
    Private Sub DataGrid1_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGrid1.CellValidating
        Try
            If Not _Initialised Then Exit Sub

            If dtPurchaseDetails Is Nothing Then Exit Sub

            ' While the grid Tag holds "Cancel", the grid can be left with no checks at all.
            If DataGrid1.Tag = "Cancel" Then Exit Sub

            If DataGrid1.Columns.Contains("Qty") Then
                If DataGrid1.Columns(e.ColumnIndex).Name = "Qty" Then
                    ' IsNumeric also accepts text such as "1.5" or "-3", so fractional and
                    ' negative quantities pass this check.
                    If Not IsNumeric(e.FormattedValue) Then
                        MessageBox.Show("Quantity must be a valid number." & vbNewLine & vbNewLine & "Click OK then press [Esc] to undo changes.", "Invalid Quantity", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If

            If DataGrid1.Columns.Contains("OurSku") Then
                If DataGrid1.Columns(e.ColumnIndex).Name = "OurSku" Then
                    If e.FormattedValue <> String.Empty Then
                        Dim oItem As DataRowView = DataGrid1.Rows(e.RowIndex).DataBoundItem
                        Dim CellValue As String = String.Empty
                        ' Added and Detached rows have no Original version, and reading one would
                        ' throw. For those rows CellValue stays empty, so any non-empty entry
                        ' counts as a change.
                        If Not (oItem.Row.RowState = DataRowState.Added Or oItem.Row.RowState = DataRowState.Detached) Then
                            If oItem.Row.Item("OurSku", DataRowVersion.Original) IsNot DBNull.Value Then
                                CellValue = oItem.Row.Item("OurSku", DataRowVersion.Original)
                            End If
                        End If
                        ' Only a changed SKU is looked up. Leaving a cell that still holds its
                        ' saved SKU therefore does not reset the row's price and quantity.
                        If CellValue <> e.FormattedValue Then
                            Dim IsValid As Boolean = True
                            ' Text that is not numeric is rejected without calling
                            ' Products.Exists.
                            If IsNumeric(e.FormattedValue) Then
                                If Not IXTETOR.Products.Exists(e.FormattedValue, Nothing) Then
                                    IsValid = False
                                End If
                            Else
                                IsValid = False
                            End If
                            If Not IsValid Then
                                MessageBox.Show("The Sku could not be found in the Pelviria products list." & vbNewLine & vbNewLine & "Click OK then press [Esc] to undo changes.", "Invalid Sku", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                e.Cancel = True
                                Exit Sub
                            Else
                                ' For an accepted SKU, the row is refilled from the product.
                                ' SupplierSku is blanked unless the product's supplier is the
                                ' purchase's supplier, in which case the product's stock code is
                                ' used. Qty is reset to 1.
                                Dim Product As IXTETOR.db.Product = IXTETOR.Products.Product(e.FormattedValue, Nothing)
                                oItem.Row.Item("Description") = Product.Description
                                oItem.Row.Item("OurSku") = e.FormattedValue
                                oItem.Row.Item("SupplierSku") = String.Empty
                                If Purchase.SupplierId.HasValue Then
                                    If Product.SupplierId = Purchase.SupplierId Then
                                        oItem.Row.Item("SupplierSku") = Product.SupplierStockCode
                                    End If
                                End If
                                oItem.Row.Item("PriceEach") = Product.CostPrice
                                oItem.Row.Item("Qty") = 1
                                oItem.Row.Item("VatId") = Product.TaxId
                                ' Recalculates the row total, then the purchase totals. Refresh
                                ' redraws the cells that were changed through the bound row rather
                                ' than through the editor.
                                UpdateTotalColumn(DataGrid1.Rows(e.RowIndex))
                                UpdateTotals()
                                DataGrid1.Refresh()
                            End If
                        End If
                    End If
                End If
            End If

            If DataGrid1.Columns.Contains("OurOrderNo") Then
                If DataGrid1.Columns(e.ColumnIndex).Name = "OurOrderNo" Then
                    If e.FormattedValue <> String.Empty Then
                        Dim oItem As DataRowView = DataGrid1.Rows(e.RowIndex).DataBoundItem
                        Dim CellValue As String = String.Empty
                        If Not (oItem.Row.RowState = DataRowState.Added Or oItem.Row.RowState = DataRowState.Detached) Then
                            If oItem.Row.Item("OurOrderNo", DataRowVersion.Original) IsNot DBNull.Value Then
                                CellValue = oItem.Row.Item("OurOrderNo", DataRowVersion.Original)
                            End If
                        End If
                        If CellValue <> e.FormattedValue Then
                            ' Text that is not numeric, or that is too large for an Integer,
                            ' leaves OrderNo at 0, and that value is still passed to the lookup.
                            Dim OrderNo As Integer = 0
                            If IsNumeric(e.FormattedValue) Then
                                Integer.TryParse(e.FormattedValue, OrderNo)
                            End If
                            ' Only the order's existence is checked. Unlike the SKU columns, no
                            ' other field in the row is changed.
                            Dim Order As IXTETOR.db.Order = IXTETOR.Orders.Order(OrderNo, Nothing)
                            If Order Is Nothing Then
                                MessageBox.Show("The Order Number could not be found in the Pelviria orders list." & vbNewLine & vbNewLine & "Click OK then press [Esc] to undo changes.", "Invalid Order Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                e.Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If
                End If
            End If

            If DataGrid1.Columns.Contains("SupplierSku") Then
                If DataGrid1.Columns(e.ColumnIndex).Name = "SupplierSku" Then
                    If e.FormattedValue <> String.Empty Then
                        Dim oItem As DataRowView = DataGrid1.Rows(e.RowIndex).DataBoundItem
                        Dim CellValue As String = String.Empty
                        If Not (oItem.Row.RowState = DataRowState.Added Or oItem.Row.RowState = DataRowState.Detached) Then
                            If oItem.Row.Item("SupplierSku", DataRowVersion.Original) IsNot DBNull.Value Then
                                CellValue = oItem.Row.Item("SupplierSku", DataRowVersion.Original)
                            End If
                        End If
                        If CellValue <> e.FormattedValue Then
                            ' 0 is treated as no match and -1 as several matches; any other value
                            ' is the single matching SKU.
                            Dim SKU As Integer = IXTETOR.Products.SKUFromSupplierSKU(e.FormattedValue, Nothing) ' SKU -1 means there are multiple SKUs for this SupplierSKU
                            If SKU = 0 Then
                                MessageBox.Show("The Supplier Sku could not be found in the Pelviria products list." & vbNewLine & vbNewLine & "Click OK then press [Esc] to undo changes.", "Invalid Supplier Sku", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                e.Cancel = True
                                Exit Sub
                            Else
                                If SKU = -1 Then
                                    ' An ambiguous supplier code opens a picker prefilled with the
                                    ' typed text. Closing the picker without OK, or confirming
                                    ' with SKU 0, cancels the edit. The picker is disposed on each
                                    ' path.
                                    Dim SKUPicker As New frmOrderStockPicker
                                    SKUPicker.TradeMode = False
                                    SKUPicker.SearchTerm = e.FormattedValue
                                    If SKUPicker.ShowDialog() = DialogResult.OK Then
                                        If SKUPicker.SKU = 0 Then
                                            SKUPicker.Dispose()
                                            e.Cancel = True
                                            Exit Sub
                                        Else
                                            SKU = SKUPicker.SKU
                                            SKUPicker.Dispose()
                                        End If
                                    Else
                                        SKUPicker.Dispose()
                                        e.Cancel = True
                                        Exit Sub
                                    End If
                                End If
                                ' SupplierSku first takes the typed text, then the product's own
                                ' stock code if the product belongs to the purchase's supplier.
                                ' Unlike the OurSku path, Qty is left as it was.
                                Dim Product As IXTETOR.db.Product = IXTETOR.Products.Product(SKU, Nothing)
                                oItem.Row.Item("Description") = Product.Description
                                oItem.Row.Item("SupplierSku") = e.FormattedValue
                                oItem.Row.Item("OurSku") = Product.SKU
                                If Purchase.SupplierId.HasValue Then
                                    If Product.SupplierId = Purchase.SupplierId Then
                                        oItem.Row.Item("SupplierSku") = Product.SupplierStockCode
                                    End If
                                End If
                                oItem.Row.Item("PriceEach") = Product.CostPrice
                                oItem.Row.Item("VatId") = Product.TaxId
                                UpdateTotalColumn(DataGrid1.Rows(e.RowIndex))
                                UpdateTotals()
                                DataGrid1.Refresh()
                                CellValue = e.FormattedValue
                            End If
                        End If
                    End If
                End If
            End If

            If DataGrid1.Columns.Contains("PriceEach") Then
                If DataGrid1.Columns(e.ColumnIndex).Name = "PriceEach" Then
                    If Not IsNumeric(e.FormattedValue) Then
                        MessageBox.Show("Price Each must be a valid number." & vbNewLine & vbNewLine & "Click OK then press [Esc] to undo changes.", "Invalid Price Each", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Also called directly by the toolbar delete with a Nothing sender, so keyboard and toolbar
    ''' deletes follow the same rules. The status is read from the current combo selection, which
    ''' may not yet be saved.
    ''' </summary>
    Private Sub DataGrid1_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles DataGrid1.UserDeletingRow
        If Me.IsPurchaseStatusReceived() Then
            MessageBox.Show("You cannot delete items from a purchase that has been received." & vbNewLine & vbNewLine & "If you need to delete items from this purchase, change the purchase to an active status such as 'In Progress' and then delete the items.", "Cannot Delete Items", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf Me.IsPurchaseStatusInactive() Then
            MessageBox.Show("You cannot delete items from a purchase that is cancelled." & vbNewLine & vbNewLine & "If you need to delete items from this purchase, change the purchase to an active status such as 'In Progress' and then delete the items.", "Cannot Delete Items", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        Else
            If MessageBox.Show("Are you sure you want to delete the selected item?", "Delete Selected Item", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' True when the selected status is either In Progress or On Order.
    ''' </summary>
    Private Function IsPurchaseStatusActive() As Boolean
        Return cbxStatus.SelectedValue = IXTETOR.Config.SysDbPurchaseStatusInProgress Or _
               cbxStatus.SelectedValue = IXTETOR.Config.SysDbPurchaseStatusOnOrder
    End Function

    Private Function IsPurchaseStatusInactive() As Boolean
        Return cbxStatus.SelectedValue = IXTETOR.Config.SysDbPurchaseStatusCanceled
    End Function

    Private Function IsPurchaseStatusReceived() As Boolean
        Return cbxStatus.SelectedValue = IXTETOR.Config.SysDbPurchaseStatusReceived
    End Function

    ''' <summary>
    ''' The tab caption shows whether the items grid is read only.
    ''' </summary>
    Private Sub DataGrid1_ReadOnlyChanged(sender As Object, e As EventArgs) Handles DataGrid1.ReadOnlyChanged
        If DataGrid1.ReadOnly Then
            tpPurchaseItems.Text = "Items to Purchase (read only)"
        Else
            tpPurchaseItems.Text = "Items to Purchase"
        End If
    End Sub

    ''' <summary>
    ''' Because a handler is attached, the grid does not show its own data error dialog when this
    ''' event fires.
    ''' </summary>
    Private Sub DataGrid1_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGrid1.DataError
        Try
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Promotes the first selected cell to a whole-row selection, runs the same status and
    ''' confirmation checks as the grid's own delete, then removes the row. On a DataTable-bound
    ''' grid, removing a saved row marks its DataRow Deleted, and GetItemReceivedChanges later reads
    ''' that state.
    ''' </summary>
    Private Sub tsbDeleteProduct_Click(sender As Object, e As EventArgs) Handles tsbDeleteItem.Click
        Try
            If DataGrid1.SelectedCells.Count > 0 Then
                DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Selected = True
            End If
            If DataGrid1.SelectedRows.Count = 0 Then
                MessageBox.Show("No item selected", "Delete Selected Item", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' The shared handler reports a refusal by setting Cancel on this event args object,
            ' and the code reads it back before removing the row.
            Dim rowe As New DataGridViewRowCancelEventArgs(DataGrid1.Rows(DataGrid1.SelectedRows(0).Index))
            DataGrid1_UserDeletingRow(Nothing, rowe)
            If Not rowe.Cancel Then
                DataGrid1.Rows.RemoveAt(DataGrid1.SelectedRows(0).Index)
            End If
        Catch ex As Exception
            MessageBox.Show("Could not delete item - " & ex.Message, "Delete Selected Item", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub DataGrid1_RowHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DataGrid1.RowHeaderMouseClick
        ' Selecting a cell of the clicked row as well as the row itself means SelectedCells is not
        ' empty for the toolbar delete.
        DataGrid1.Rows(e.RowIndex).Cells(8).Selected = True
        DataGrid1.Rows(e.RowIndex).Selected = True
    End Sub

    Private Sub DataGrid1_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGrid1.KeyDown
        lblAddItems.Visible = False
        ' The grid's built-in Delete key handling removes only fully selected rows. Selecting the
        ' row of the current cell lets that delete go ahead and pass through UserDeletingRow.
        If e.KeyCode = Keys.Delete Then
            If DataGrid1.SelectedCells.Count > 0 Then
                DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Selected = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Click fires after the checkbox has toggled, so Checked already holds the new state. Each
    ''' refusal sets it back. Setting Checked in code does not raise Click again.
    ''' </summary>
    Private Sub cbPaid_Click(sender As Object, e As EventArgs) Handles cbPaid.Click
        If Not _Initialised Then Exit Sub
        ' A PurchaseNo of 0 means the purchase has not been applied yet. The tick is reverted
        ' because there is no saved purchase to mark.
        If PurchaseNo = 0 Then
            MessageBox.Show("Please apply changes before marking this purchase as paid / unpaid", "Apply Changes", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cbPaid.Checked = Not cbPaid.Checked
            Exit Sub
        End If
        If cbPaid.Checked Then
            ' The outstanding amount is Total minus Deposit. For example, total 120 and deposit
            ' 100 leave 20, which triggers the "not all payments" warning; a deposit of 120 leaves
            ' 0 and gives a plain confirmation.
            If IXTETOR.Purchases.Total(_PurchaseNo, Nothing) - IXTETOR.Purchases.Deposit(_PurchaseNo, Nothing) <> 0 Then
                If MessageBox.Show("You have marked this purchase as paid, but not all payments have been made." & vbNewLine & vbNewLine & "Do you want to mark this purchase as paid anyway?", "Not all payments made", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    cbPaid.Checked = False : Exit Sub
                End If
            Else
                If MessageBox.Show("Are you sure you want to mark this purchase as paid?", "Purchase Paid", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    cbPaid.Checked = False : Exit Sub
                End If
            End If
        Else
            ' Unticking with linked payments offers to delete them. Declining re-ticks the box and
            ' keeps them. Accepting deletes them immediately through Payments.Delete, before any
            ' apply.
            If PaymentsReceived.Count > 0 Then
                Dim Msg = IIf(PaymentsReceived.Count > 1, _
                               "There are " & PaymentsReceived.Count & " payments in the cachbook related to this purchase. Would you like to delete the payments for this purchase from the cashbook?", _
                               "There is " & PaymentsReceived.Count & " payment in the cachbook related to this purchase. Would you like to delete the payment for this purchase from the cashbook?")
                If MessageBox.Show("You have unmarked this purchase as paid." & vbNewLine & vbNewLine & Msg, "Delete Payments", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    cbPaid.Checked = True : Exit Sub
                Else
                    IXTETOR.Payments.Delete(PaymentsReceived, Nothing)
                End If
            Else
                If MessageBox.Show("Are you sure you want to unmark this purchase as paid?", "Purchase Not Paid", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    cbPaid.Checked = True : Exit Sub
                End If
            End If
        End If
        ' _Initialised is cleared while the purchase and controls are updated, so handlers guarded
        ' by it ignore these changes. It is restored before the payment history is reloaded.
        _Initialised = False
        If cbPaid.Checked Then
            ' DatePaid takes the current date and time when ticked and is cleared when unticked.
            ' The date picker is enabled only while the purchase is marked paid.
            Me.Purchase.DatePaid = Now()
            Me.Purchase.Paid = True
        Else
            Me.Purchase.DatePaid = Nothing
            Me.Purchase.Paid = False
        End If
        dtDatePaid.Enabled = Me.cbPaid.Checked
        lblDatePaid.Enabled = Me.cbPaid.Checked
        PurchaseHasChanged = True
        _Initialised = True
        Me.PopulatePaymentHistory()
    End Sub

    Private Sub dtDateExpected_CloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtDateExpected.CloseUp
        ' Comparing with Nothing compares with the default Date. The check only warns and does not
        ' change the chosen date.
        If dtDateExpected.Value <> Nothing Then
            If dtDateExpected.Value < Now.Date Then
                MessageBox.Show("The 'Date Expected' occurs in the past!", "Date Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    Private Sub dtDateRequired_CloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtDateRequired.CloseUp
        ' As with Date Expected, a past date only produces a warning and is kept.
        If dtDateRequired.Value <> Nothing Then
            If dtDateRequired.Value < Now.Date Then
                MessageBox.Show("The 'Date Required' occurs in the past!", "Date Warning", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs when leaving a row. Only a current row with uncommitted edits is checked. A blank
    ''' description cancels the row change and selects the description cell.
    ''' </summary>
    Private Sub DataGrid1_RowValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGrid1.RowValidating
        If Not _Initialised Then Exit Sub
        If Not DataGrid1.IsCurrentRowDirty Or DataGrid1.Tag = "Cancel" Then Exit Sub
        Dim dgvcDesc As DataGridViewCell = DataGrid1.Rows(e.RowIndex).Cells("Description")
        If dgvcDesc.FormattedValue = String.Empty Then
            MessageBox.Show("Description cannot be blank." & vbNewLine & vbNewLine & "Click OK then press [Esc] to undo changes.", "Invalid Description", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            dgvcDesc.Selected = True
        End If
    End Sub

    Private Sub DataGrid1_MouseClick(sender As Object, e As MouseEventArgs) Handles DataGrid1.MouseClick
        lblAddItems.Visible = False
    End Sub

    ''' <summary>
    ''' Widens the drop-down list to fit the longest purchase type description, adding the scroll
    ''' bar width when there are more items than MaxDropDownItems. It never narrows the list.
    ''' Example: DropDownWidth 120, longest text 150, and 10 items with a maximum of 8 and a 17
    ''' pixel scroll bar give 167. Each item is cast to PurchaseType.
    ''' </summary>
    Private Sub cbxPurchaseTypes_DropDown(sender As Object, e As EventArgs) Handles cbxPurchaseTypes.DropDown
        Dim senderComboBox = DirectCast(sender, ComboBox)
        Dim maxWidth As Integer = senderComboBox.DropDownWidth
        Dim g As Graphics = senderComboBox.CreateGraphics()
        Dim comboFont As Font = senderComboBox.Font
        Dim vertScrollBarWidth As Integer = If((senderComboBox.Items.Count > senderComboBox.MaxDropDownItems), SystemInformation.VerticalScrollBarWidth, 0)
        Dim newWidth As Integer = 0
        For Each s As IXTETOR.db.PurchaseType In senderComboBox.Items
            newWidth = CInt(g.MeasureString(s.Description, comboFont).Width + vertScrollBarWidth)
            If maxWidth < newWidth Then
                maxWidth = newWidth
            End If
        Next
        g.Dispose()
        senderComboBox.DropDownWidth = maxWidth
    End Sub

    Private Sub DataGrid1_Sorted(sender As Object, e As EventArgs) Handles DataGrid1.Sorted
        UpdateAllProductTotals()
    End Sub

    ''' <summary>
    ''' Fills the stock change set of the dialog's own dataset. The dialog is shown only when there
    ''' is at least one change, and it is disposed either way.
    ''' </summary>
    Private Sub HandleItemReceivedChanges()
        Dim frm As New frmPurchaseUpdateStockLevels
        Me.GetItemReceivedChanges(frm.DsStockChanges1)
        If frm.DsStockChanges1.StockChanges.Rows.Count = 0 Then
            frm.Dispose()
        Else
            frm.ShowDialog()
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Must run before the table's changes are accepted, because it reads Original versions and
    ''' Deleted rows. An entry is added only when a row moves between not received and received.
    ''' Example: Qty 5 newly received gives +5 "Add to Stock"; Qty 5 no longer received gives -5
    ''' "Remove from Stock"; Qty -3 newly received gives -3 "Remove from Stock".
    ''' </summary>
    Private Sub GetItemReceivedChanges(ByRef ds As dsStockChanges)
        For Each drCurrent As IXTETOR.Purchases.PurchaseDetailDataRow In Me.dtPurchaseDetails.Rows
            Dim PreviouslyReceived As Boolean
            Dim CurrentlyReceived As Boolean
            Dim CurrentSku As String = String.Empty
            Dim CurrentQty As Integer
            Dim CurrentDescription As String
            Select Case drCurrent.RowState
                ' Added rows have no Original version, so they count as not previously received. A
                ' null Qty is written back to the row as 1 and committed with EndEdit.
                Case DataRowState.Added
                    PreviouslyReceived = False
                    CurrentlyReceived = Not drCurrent.Received Is Nothing AndAlso drCurrent.Received
                    CurrentSku = drCurrent.OurSku
                    CurrentDescription = drCurrent.Description
                    If IXTETOR.Helpers.IsDBNull(drCurrent.Item("Qty", DataRowVersion.Current)) Then
                        drCurrent.Item("Qty") = 1 : CurrentQty = 1
                    Else
                        CurrentQty = drCurrent.Qty
                    End If
                    drCurrent.EndEdit()
                ' Deleted rows expose only Original values, and they count as no longer received.
                ' Deleting a received row therefore yields a stock removal. Null fields fall back
                ' to defaults.
                Case DataRowState.Deleted
                    PreviouslyReceived = IIf(IXTETOR.Helpers.IsDBNull(drCurrent.Item("Received", DataRowVersion.Original)), False, drCurrent.Item("Received", DataRowVersion.Original))
                    CurrentlyReceived = False
                    CurrentSku = IIf(IXTETOR.Helpers.IsDBNull(drCurrent.Item("OurSku", DataRowVersion.Original)), -1, drCurrent.Item("OurSku", DataRowVersion.Original))
                    CurrentQty = IIf(IXTETOR.Helpers.IsDBNull(drCurrent.Item("Qty", DataRowVersion.Original)), 0, drCurrent.Item("Qty", DataRowVersion.Original))
                    CurrentDescription = IIf(IXTETOR.Helpers.IsDBNull(drCurrent.Item("Description", DataRowVersion.Original)), String.Empty, drCurrent.Item("Description", DataRowVersion.Original))
                ' Unchanged and Modified rows compare the Original and current Received flags,
                ' with null read as False.
                Case Else
                    PreviouslyReceived = IIf(IXTETOR.Helpers.IsDBNull(drCurrent.Item("Received", DataRowVersion.Original)), False, drCurrent.Item("Received", DataRowVersion.Original))
                    CurrentlyReceived = IIf(IXTETOR.Helpers.IsDBNull(drCurrent.Item("Received")), False, drCurrent.Item("Received"))
                    CurrentSku = drCurrent.OurSku
                    CurrentQty = drCurrent.Qty
                    CurrentDescription = drCurrent.Description
            End Select
            ' Skips rows with an empty SKU, SKUs not found by Products.Exists, and products
            ' without stock control.
            If Not String.IsNullOrEmpty(CurrentSku) AndAlso IXTETOR.Products.Exists(CurrentSku, Nothing) Then
                If IXTETOR.Products.StockControlEnabled(CurrentSku, Nothing) Then
                    If Not PreviouslyReceived Then
                        If CurrentlyReceived Then
                            Dim drStockChange As dsStockChanges.StockChangesRow = ds.StockChanges.NewRow()
                            drStockChange.Sku = CurrentSku
                            drStockChange.Description = CurrentDescription
                            drStockChange.Qty = CurrentQty
                            If CurrentQty < 0 Then drStockChange.Direction = "Remove from Stock" Else drStockChange.Direction = "Add to Stock"
                            drStockChange.Update = True
                            ds.StockChanges.Rows.Add(drStockChange)
                        End If
                    Else
                        If Not CurrentlyReceived Then
                            Dim drStockChange As dsStockChanges.StockChangesRow = ds.StockChanges.NewRow()
                            drStockChange.Sku = CurrentSku
                            drStockChange.Description = CurrentDescription
                            drStockChange.Qty = CurrentQty * -1
                            If CurrentQty * -1 <= 0 Then drStockChange.Direction = "Remove from Stock" Else drStockChange.Direction = "Add to Stock"
                            drStockChange.Update = True
                            ds.StockChanges.Rows.Add(drStockChange)
                        End If
                    End If
                End If
            End If
        Next
        ' Rebinding makes the grid redraw from the table after the loop's edits, such as Qty
        ' values defaulted to 1.
        DataGrid1.DataSource = Nothing
        DataGrid1.DataSource = Me.dtPurchaseDetails
    End Sub

    ''' <summary>
    ''' Any key pressed in the VAT box flags the VAT as changed by the user.
    ''' </summary>
    Private Sub txtVAT_KeyDown(sender As Object, e As KeyEventArgs) Handles txtVAT.KeyDown
        _UserChangedVAT = True
    End Sub

End Class
