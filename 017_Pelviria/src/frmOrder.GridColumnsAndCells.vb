' Builds and drives the order form's product grid. The column setup turns each visible entry in
' Columns into a bound grid column, scales its width by gScreenScaling and chooses the stock
' columns by StockControlMode. It then appends hidden ElementId, TaxRate and Allocatable columns
' that other handlers read by name. Quantity and UnitPrice edits go to their value-changed helpers
' and then UpdateTotals; Allocated edits go to AllocationValueChanged for allocatable products.
' The comment editor matches the selected grid row to its dtOrderDetails row through ElementId,
' and dropped "Stock" items are added by SKU; the handlers treat the first selected cell's row as
' the current row and show any exception in a message box.
Imports System.Data
Imports System.Data.SqlClient
Imports IXTETOR
Imports IXTETOR.Config.ListViews
Imports System.Collections.Generic
Imports System.Linq
Imports System.ComponentModel
Imports Pelviria.Pro.WPF.DI.Composition
Imports Pelviria.Pro.WPF.ViewModels.Orders
Imports Pelviria.Pro.WPF.Models

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

#Region "Products Grid methods"
    ''' <summary>
    ''' Rebuilds every grid column from the Columns list, so grid order follows list order. An entry
    ''' whose Name matches no Case, or whose ColumnVisible is false, gets no column at all.
    ''' </summary>
    Private Sub InitaliseDataGridColumns()
        ' With auto-generation off, the bound data source cannot add columns beside the configured
        ' ones. Clearing first lets this method run again without duplicating columns.
        DataGrid1.AutoGenerateColumns = False
        DataGrid1.Columns.Clear()

        For Each tmpColumn As ListViewColumnData In Columns
            Select Case tmpColumn.Name
                Case "StockCode"
                    If tmpColumn.ColumnVisible Then
                        Dim clnStockCode As New DataGridViewTextBoxColumn
                        clnStockCode.Name = tmpColumn.Name
                        clnStockCode.HeaderText = tmpColumn.Text
                        clnStockCode.DataPropertyName = tmpColumn.Name
                        clnStockCode.ReadOnly = True
                        ' Configured widths are unscaled units. For example, a width of 80 with
                        ' gScreenScaling 1.5 gives CInt(120.0), which is 120 pixels; every scaled
                        ' width below works the same way.
                        clnStockCode.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        DataGrid1.Columns.Add(clnStockCode)
                    End If
                Case "Manufacturer"
                    If tmpColumn.ColumnVisible Then
                        Dim clnManufacturer As New DataGridViewTextBoxColumn
                        clnManufacturer.Name = tmpColumn.Name
                        clnManufacturer.HeaderText = tmpColumn.Text
                        clnManufacturer.DataPropertyName = tmpColumn.Name
                        clnManufacturer.ReadOnly = True
                        clnManufacturer.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        DataGrid1.Columns.Add(clnManufacturer)
                    End If
                Case "Spare"
                    If tmpColumn.ColumnVisible Then
                        Dim clnSpare As New DataGridViewTextBoxColumn
                        clnSpare.Name = tmpColumn.Name
                        clnSpare.HeaderText = tmpColumn.Text
                        clnSpare.DataPropertyName = tmpColumn.Name
                        ' Spare is editable, like Quantity, Allocated, UnitPrice, the status
                        ' combos and Comments; the other configured text columns are read-only.
                        clnSpare.ReadOnly = False
                        clnSpare.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        DataGrid1.Columns.Add(clnSpare)
                    End If
                Case "ElementDescription"
                    If tmpColumn.ColumnVisible Then
                        Dim clnProductName As New DataGridViewTextBoxColumn
                        clnProductName.Name = tmpColumn.Name
                        clnProductName.HeaderText = tmpColumn.Text
                        clnProductName.DataPropertyName = tmpColumn.Name
                        clnProductName.ReadOnly = True
                        clnProductName.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        DataGrid1.Columns.Add(clnProductName)
                    End If
                ' DataGrid1_CellValueChanged finds this column by the name "Quantity", so the Name
                ' must stay equal to that Case value.
                Case "Quantity"
                    If tmpColumn.ColumnVisible Then
                        Dim clnQty As New DataGridViewTextBoxColumn
                        clnQty.Name = tmpColumn.Name
                        clnQty.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        clnQty.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        clnQty.HeaderText = tmpColumn.Text
                        clnQty.DataPropertyName = tmpColumn.Name
                        clnQty.ReadOnly = False
                        clnQty.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        DataGrid1.Columns.Add(clnQty)
                    End If
                Case "Allocated"

                    ' Allocated and Free appear only under automatic stock control, while
                    ' StockLevel appears only under any other mode. The grid therefore shows
                    ' allocation figures or a stock level, never both.
                    If tmpColumn.ColumnVisible = True And StockControlMode = IXTETOR.Config.Products.StockControlModes.scmAutomatic Then
                        Dim clnAllocated As New DataGridViewTextBoxColumn
                        clnAllocated.Name = tmpColumn.Name
                        clnAllocated.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        clnAllocated.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        clnAllocated.HeaderText = tmpColumn.Text
                        ' Allocated is editable; its changes reach AllocationValueChanged through
                        ' DataGrid1_CellValueChanged, and only for rows whose product is
                        ' allocatable.
                        clnAllocated.ReadOnly = False
                        clnAllocated.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        DataGrid1.Columns.Add(clnAllocated)


                    End If
                Case "Free"
                    If tmpColumn.ColumnVisible = True And StockControlMode = IXTETOR.Config.Products.StockControlModes.scmAutomatic Then
                        Dim clnFree As New DataGridViewTextBoxColumn
                        clnFree.Name = tmpColumn.Name
                        clnFree.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        clnFree.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        clnFree.HeaderText = tmpColumn.Text
                        clnFree.DataPropertyName = tmpColumn.Name
                        clnFree.ReadOnly = True
                        clnFree.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        DataGrid1.Columns.Add(clnFree)
                    End If
                Case "StockLevel"
                    If tmpColumn.ColumnVisible = True And StockControlMode <> IXTETOR.Config.Products.StockControlModes.scmAutomatic Then
                        Dim clnStockLevel As New DataGridViewTextBoxColumn
                        clnStockLevel.Name = tmpColumn.Name
                        clnStockLevel.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                        clnStockLevel.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                        clnStockLevel.HeaderText = tmpColumn.Text
                        clnStockLevel.DataPropertyName = tmpColumn.Name
                        clnStockLevel.ReadOnly = True
                        clnStockLevel.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        DataGrid1.Columns.Add(clnStockLevel)
                    End If
                Case "TaxCode"
                    ' The tax column is shown when the user is VAT registered, or when they are
                    ' not but the order's items carry VAT.
                    If tmpColumn.ColumnVisible = True And (IsVatRegistered OrElse _UserIsNotVATRegdButOrderItemsHaveVAT) Then
                        Dim clnTaxCode As New DataGridViewComboBoxColumn
                        ' The column is named and bound as TaxId, not as the configured name, and
                        ' ItemVatChanged writes through that name. Its header comes from
                        ' RegionCurrencyTaxName instead of the configured text.
                        clnTaxCode.DataPropertyName = "TaxId"
                        clnTaxCode.HeaderText = RegionCurrencyTaxName
                        clnTaxCode.Name = "TaxId"

                        clnTaxCode.DisplayMember = "Code"
                        clnTaxCode.ValueMember = "TaxId"
                        clnTaxCode.DataSource = TaxList

                        ' The width is a fixed 60 scaled units; the configured ColumnWidth is not
                        ' used for this column.
                        clnTaxCode.Width = CInt(60 * gScreenScaling)
                        clnTaxCode.FlatStyle = FlatStyle.System
                        Dim objAlignment As New DataGridViewCellStyle
                        objAlignment.Alignment = DataGridViewContentAlignment.MiddleLeft
                        ' A cell whose TaxId is null displays DefaultTaxCode instead of an empty
                        ' combo.
                        objAlignment.NullValue = DefaultTaxCode
                        clnTaxCode.DefaultCellStyle = objAlignment
                        DataGrid1.Columns.Add(clnTaxCode)
                    End If
                Case "UnitPrice"
                    If tmpColumn.ColumnVisible Then
                        Dim clnPrice As New DataGridViewTextBoxColumn
                        clnPrice.Name = tmpColumn.Name
                        ' The "n" format shows group separators and the culture's default
                        ' decimals, so 1234.5 appears as "1,234.50" under an en-US culture.
                        clnPrice.DefaultCellStyle.Format = "n"
                        clnPrice.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        clnPrice.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        clnPrice.HeaderText = tmpColumn.Text
                        clnPrice.DataPropertyName = tmpColumn.Name
                        clnPrice.ReadOnly = False
                        clnPrice.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        DataGrid1.Columns.Add(clnPrice)
                    End If
                Case "TotalPrice"
                    If tmpColumn.ColumnVisible Then
                        Dim clnTotalPrice As New DataGridViewTextBoxColumn

                        clnTotalPrice.Name = tmpColumn.Name
                        clnTotalPrice.DefaultCellStyle.Format = "n"
                        clnTotalPrice.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                        clnTotalPrice.HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        clnTotalPrice.HeaderText = tmpColumn.Text
                        clnTotalPrice.DataPropertyName = tmpColumn.Name
                        ' The user cannot edit the line total directly; it changes only through
                        ' the bound data.
                        clnTotalPrice.ReadOnly = True
                        clnTotalPrice.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        DataGrid1.Columns.Add(clnTotalPrice)
                    End If
                ' Both the StatusId and ElementStatus entries build the same combo column, named
                ' and bound as StatusId, with its choices taken from OrderElementsStatuses.
                Case "StatusId"
                    If tmpColumn.ColumnVisible Then
                        Dim clnStatusCombo As New DataGridViewComboBoxColumn
                        clnStatusCombo.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        clnStatusCombo.Name = "StatusId"
                        clnStatusCombo.HeaderText = tmpColumn.Text
                        clnStatusCombo.DataPropertyName = "StatusId"
                        clnStatusCombo.ReadOnly = False
                        clnStatusCombo.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        clnStatusCombo.DataSource = OrderElementsStatuses
                        ' PropName receives lambdas that read Name and StatusId, so the display
                        ' and value member names come from those properties rather than from
                        ' string literals.
                        clnStatusCombo.DisplayMember = PropName(Of String)(Function() OrderElementsStatuses(0).Name)
                        clnStatusCombo.ValueMember = PropName(Of Integer)(Function() OrderElementsStatuses(0).StatusId)
                        DataGrid1.Columns.Add(clnStatusCombo)
                    End If
                Case "ElementStatus"
                    If tmpColumn.ColumnVisible Then
                        Dim clnStatusCombo As New DataGridViewComboBoxColumn
                        clnStatusCombo.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        clnStatusCombo.Name = "StatusId"
                        clnStatusCombo.HeaderText = tmpColumn.Text
                        clnStatusCombo.DataPropertyName = "StatusId"
                        clnStatusCombo.ReadOnly = False
                        clnStatusCombo.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        clnStatusCombo.DataSource = OrderElementsStatuses
                        clnStatusCombo.DisplayMember = PropName(Of String)(Function() OrderElementsStatuses(0).Name)
                        clnStatusCombo.ValueMember = PropName(Of Integer)(Function() OrderElementsStatuses(0).StatusId)
                        DataGrid1.Columns.Add(clnStatusCombo)
                    End If
                Case "Comments"
                    If tmpColumn.ColumnVisible Then
                        Dim clnComments As New DataGridViewTextBoxColumn
                        clnComments.Name = tmpColumn.Name
                        clnComments.HeaderText = tmpColumn.Text
                        clnComments.DataPropertyName = tmpColumn.Name
                        clnComments.ReadOnly = False
                        clnComments.Width = CInt(tmpColumn.ColumnWidth * gScreenScaling)
                        ' In Fill mode, Comments takes the grid's spare width instead of keeping
                        ' the Width set above. MinimumWidth stops it shrinking below 100 scaled
                        ' units.
                        clnComments.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                        clnComments.MinimumWidth = CInt(100 * gScreenScaling)
                        DataGrid1.Columns.Add(clnComments)
                    End If
            End Select
        Next

        ' The three hidden columns are added whatever the configuration, because code looks them
        ' up by name. ElementId carries OrderDetailsId for EnterComments, TaxRate receives the
        ' rate from ItemVatChanged, and Allocatable carries the product flag.
        Dim clnElementId As New DataGridViewTextBoxColumn
        clnElementId.Name = "ElementId"
        clnElementId.HeaderText = "ElementId"
        clnElementId.DataPropertyName = "OrderDetailsId"
        clnElementId.ReadOnly = True
        clnElementId.Width = 0
        clnElementId.Visible = False
        DataGrid1.Columns.Add(clnElementId)

        Dim clnTaxRate As New DataGridViewTextBoxColumn
        clnTaxRate.Name = "TaxRate"
        clnTaxRate.HeaderText = "TaxRate"
        clnTaxRate.DataPropertyName = "TaxRate"
        clnTaxRate.ReadOnly = True
        clnTaxRate.Width = 0
        clnTaxRate.Visible = False
        DataGrid1.Columns.Add(clnTaxRate)

        Dim clnAllocate As New DataGridViewCheckBoxColumn
        clnAllocate.Name = "Allocatable"
        clnAllocate.HeaderText = "Allocatable"
        clnAllocate.DataPropertyName = "Allocatable"
        clnAllocate.ReadOnly = True
        clnAllocate.Width = 0
        clnAllocate.Visible = False
        DataGrid1.Columns.Add(clnAllocate)

        ' Sorting is turned off for every column, hidden ones included, so clicking a header never
        ' reorders the rows.
        For Each objColumn As DataGridViewColumn In DataGrid1.Columns
            objColumn.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub


#End Region

#Region "Comments"
    ''' <summary>
    ''' Opens frmTextNote on the Comments value of the order detail row that matches the selected
    ''' grid row. There must be at least one detail row, and a selected row with no ElementId stops
    ''' with a warning. Deleted rows are skipped while searching.
    ''' </summary>
    Private Sub EnterComments(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Call EndEdit on the CurrencyManager to transfer changes
            ' in the control to the dataset.
            If dtOrderDetails.Rows.Count > 0 Then
                ' cm is this form's binding manager for dtOrderDetails; its pending edit is ended
                ' before the row is changed.
                Dim cm As BindingManagerBase = Me.BindingContext(dtOrderDetails)

                Dim dr As DataRow
                For Each dr In dtOrderDetails.Rows
                    If dr.RowState <> DataRowState.Deleted Then


                        ' The selected row comes from the first selected cell. A DBNull ElementId
                        ' means that detail has no database id yet, so nothing can be matched and
                        ' the user is asked to save first.
                        If IXTETOR.Helpers.IsDBNull(DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("ElementId").Value) Then
                            MessageBox.Show("Save changes to your order before adding this comment.", "Save Changes", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If

                        ' This is a late-bound comparison of the row's OrderDetailsId with the
                        ' hidden ElementId cell. For example, 42 in both picks that DataRow.
                        If dr.Item("OrderDetailsId") = DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("ElementId").Value Then

                            ' Pending binding and grid edits are committed before dr.BeginEdit, so
                            ' the note starts from the values the user has already typed.
                            cm.EndCurrentEdit()
                            DataGrid1.EndEdit()


                            dr.BeginEdit()
                            Dim Note As New frmTextNote
                            ' A read-only grid opens the note read-only as well.
                            If DataGrid1.ReadOnly Then
                                Note.OpenReadOnly = True
                            End If
                            ' A DBNull comment leaves the note's text box as frmTextNote
                            ' initialises it.
                            If Not IXTETOR.Helpers.IsDBNull(dr.Item("Comments")) Then
                                If String.IsNullOrEmpty(dr.Item("Comments")) Then
                                    Note.TextBox1.Text = String.Empty
                                Else
                                    Note.TextBox1.Text = dr.Item("Comments")
                                End If

                            End If
                            ' Only OK writes the text back. A cancelled dialog still ends the row
                            ' edit, with Comments unchanged, and Exit For stops at the first
                            ' matching row.
                            If Note.ShowDialog = DialogResult.OK Then
                                dr.Item("Comments") = Note.TextBox1.Text
                            End If
                            dr.EndEdit()
                            Note.Dispose()
                            Exit For
                        End If
                    End If
                Next


            Else

                MessageBox.Show("There are no products to add notes to.", "Enter Product Comments", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub



    ''' <summary>
    ''' Handles a change of selection in the tax combo editor. If sender is not a ComboBox, or its
    ''' item is not a TaxRate, the cast throws and the message box reports it. The target row is the
    ''' one holding the first selected cell.
    ''' </summary>
    Private Sub ItemVatChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' The combo's selected item is an IXTETOR.db.TaxRate from TaxList. Both its id and its
            ' rate are copied into the row before UpdateTotals, because totals use the hidden
            ' TaxRate cell.
            DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("TaxId").Value = DirectCast(DirectCast(sender, ComboBox).SelectedItem, IXTETOR.db.TaxRate).TaxId

            DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("TaxRate").Value = DirectCast(DirectCast(sender, ComboBox).SelectedItem, IXTETOR.db.TaxRate).Rate
            UpdateTotals()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region

#Region "Drag and Drop"

    ''' <summary>
    ''' Shows btnEditComment inside the right edge of a Comments cell when that cell is entered on
    ''' the selected row, and hides the button for any other cell. Tag stores the cell so the
    ''' button's handler knows which one it belongs to.
    ''' </summary>
    Private Sub DataGrid1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGrid1.CellEnter
        If DataGrid1.Columns(e.ColumnIndex).Name = "Comments" AndAlso e.RowIndex = DataGrid1.SelectedCells(0).RowIndex Then

            Dim currentCell As DataGridViewCell = CType(DataGrid1.SelectedCells(0), DataGridViewCell)
            ' Left is the cell's X plus the column width, minus 21 scaled units. For example, X
            ' 300, width 200 and scaling 1 give 479, so the button sits inside the cell's right
            ' end.
            btnEditComment.Left = CInt(DataGrid1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).X + DataGrid1.Columns.Item(e.ColumnIndex).Width - 21 * gScreenScaling)
            btnEditComment.Top = DataGrid1.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Y

            btnEditComment.Visible = True

            btnEditComment.Tag = currentCell


        Else
            btnEditComment.Visible = False

        End If
    End Sub

    ''' <summary>
    ''' While _NoteEditing is set, the comment button stays visible after the cell is left. The
    ''' references in dgvTaxCombo, dgvStatusCombo and dgvText are dropped, so the next cell starts
    ''' with none held.
    ''' </summary>
    Private Sub DataGrid1_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles DataGrid1.CellLeave
        If Not _NoteEditing Then
            btnEditComment.Visible = False
        End If
        If Not dgvTaxCombo Is Nothing Then
            dgvTaxCombo = Nothing
        End If
        If Not dgvStatusCombo Is Nothing Then
            dgvStatusCombo = Nothing
        End If
        If Not dgvText Is Nothing Then
            dgvText = Nothing
        End If


    End Sub

    Private Sub DataGrid1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DataGrid1.CellValueChanged
        ' While _DisableDataGridChangeEvents is set, value changes are ignored: there is no
        ' recalculation, no totals update and no allocation handling.
        If Not _DisableDataGridChangeEvents Then
            Try
                If DataGrid1.Columns(e.ColumnIndex).Name = "Quantity" Then
                    QuantityValueChanged(e, True)
                End If
                If DataGrid1.Columns(e.ColumnIndex).Name = "UnitPrice" Then
                    ' A cleared UnitPrice is set to 0 before UnitPriceValueChanged runs, so the
                    ' price helpers never see DBNull.
                    If DataGrid1.Rows(e.RowIndex).Cells("UnitPrice").Value Is DBNull.Value Then
                        DataGrid1.Rows(e.RowIndex).Cells("UnitPrice").Value = 0
                    End If
                    UnitPriceValueChanged(e)
                End If
                ' Totals are recomputed after either a Quantity or a UnitPrice change, once the
                ' column-specific helper has run.
                If (DataGrid1.Columns(e.ColumnIndex).Name = "Quantity") Or (DataGrid1.Columns(e.ColumnIndex).Name = "UnitPrice") Then
                    UpdateTotals()
                End If


                If DataGrid1.Columns(e.ColumnIndex).Name = "Allocated" Then
                    ' Allocation handling runs only when the view model reports that the product
                    ' at this row index is allocatable.
                    If ProductsViewModel.IsProductAllocatable(e.RowIndex) Then
                        AllocationValueChanged(DataGrid1.Rows(e.RowIndex))
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub


    ''' <summary>
    ''' A drop carries an ArrayList of "Kind:value" strings. Only "Stock" entries are used: their
    ''' second part is converted to an integer and passed to AddItemBySKU, so "Stock:1057" adds SKU
    ''' 1057. A bare "Stock" with no colon throws, and any later items are then skipped.
    ''' </summary>
    Private Sub DataGrid1_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles DataGrid1.DragDrop
        Try
            If e.Data.GetDataPresent("System.Collections.ArrayList", False) Then
                Dim DraggedData As ArrayList
                DraggedData = e.Data.GetData("System.Collections.ArrayList")
                For Each Item As String In DraggedData
                    Dim data() As String = Split(Item, ":")
                    If data(0) = "Stock" Then
                        AddItemBySKU(CType(data(1), Integer), True)
                    End If

                Next


            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Every drag over the grid is shown as a copy whatever it carries; DragDrop does the
    ''' filtering.
    ''' </summary>
    Private Sub DataGrid1_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles DataGrid1.DragOver
        Try
            e.Effect = DragDropEffects.Copy
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region

End Class
