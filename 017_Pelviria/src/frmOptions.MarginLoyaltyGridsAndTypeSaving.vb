' Keeps the options form's editable grids in step with their data tables and saves them: default
' trade and retail margins per product category and subcategory, loyalty points, customer types,
' order types and order statuses. Validation handlers reject bad input before a cell is committed.
' The default margin value-changed handler then derives the paired margin or markup and can copy
' the new value down to the subcategories of a category row. It sets
' IgnoreNextDefaultMarginFormatEvent before writing the derived cell, so that write returns at
' once instead of converting back. The Commit routines send only the rows that
' DataTable.GetChanges reports; the order tables are then reloaded, and the customer types table
' has its changes accepted before it is reloaded.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports AquilaCSharpControls
Imports System.Linq.Expressions
Imports IXTETOR.Config.Printing
Imports IXTETOR.Config.Products
Imports System.Drawing.Text
Imports IXTETOR.db
Imports IXTETOR.Utils.Sorters
Imports IXTETOR.Products
Imports IXTETOR.Products.Categories
Imports IXTETOR.Utils.Comparers
Imports IXTETOR.Config
Imports IXTETOR.Customers

Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

#Region "Private methods"

#Region "Order::Default Margins"

    ''' <summary>
    ''' Rebuilds the markup columns from the stored margins by replaying the value-changed handler
    ''' for columns 1 and 2 of every row that has a value there. The suppression flag is held for
    ''' the whole loop so that no "update subcategories" prompt appears during the replay. It is
    ''' cleared only after the loop ends, so an exception escaping the handler's own Catch would
    ''' leave it set.
    ''' </summary>
    Private Sub RefreshDefaultmarginCalculatedColumns()
        ' If we are updating data at category level we don't want to prompt about all the subcategories.
        SuppressDefaultMarginCategoryPropagationPrompts = True
        For Each Row As DataGridViewRow In dgvDefaultMargins.Rows

            If Row.Cells("TradeMargin").Value IsNot Nothing Then
                dgvDefaultMargins_CellValueChanged(Me, New DataGridViewCellEventArgs(1, Row.Index))
            End If

            If Row.Cells("RetailMargin").Value IsNot Nothing Then
                dgvDefaultMargins_CellValueChanged(Me, New DataGridViewCellEventArgs(2, Row.Index))
            End If

        Next

        SuppressDefaultMarginCategoryPropagationPrompts = False
    End Sub

    ''' <summary>
    ''' Runs before an edit is committed; setting e.Cancel keeps the cell in edit mode until the
    ''' user enters a valid value or presses Esc.
    ''' </summary>
    Private Sub dgvDefaultMargins_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvDefaultMargins.CellValidating


        ' Column 0 is never checked, and an empty entry passes so a value can be cleared; the
        ' value-changed handler ignores blank cells.
        If e.ColumnIndex >= 1 AndAlso e.FormattedValue <> String.Empty Then

            If Not IsNumeric(e.FormattedValue) Then

                MessageBox.Show(e.FormattedValue & " is not a valid number." & vbNewLine & vbNewLine & "Click Ok then press [Esc] to cancel changes.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True

                Return
            End If


            ' The limit applies only to margin columns 1 and 2, because the markup is computed as
            ' margin / (100 - margin) and a margin of 100 divides by zero. Markup columns have no
            ' upper bound: a markup of 300 is a margin of 75.
            If (e.ColumnIndex = 1 OrElse e.ColumnIndex = 2) AndAlso e.FormattedValue >= 100.0 Then
                MessageBox.Show("Margin cannot be greater than or equal to 100." & vbNewLine & vbNewLine & "Click Ok then press [Esc] to cancel changes.", "Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True

                Return
            End If

            ' Applies to every numeric column from 1 upward, margins and markups alike.
            If e.FormattedValue < 0.0 Then
                MessageBox.Show("Values cannot be less than zero." & vbNewLine & vbNewLine & "Click Ok then press [Esc] to cancel changes.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Converts between margin and markup on the edited row: columns 1 and 2 are trade and retail
    ''' margins, 3 and 4 are the matching markups. It records which kind changed in ct, then may
    ''' push the same change to subcategory rows. Any exception is shown in a message box rather
    ''' than raised to the grid.
    ''' </summary>
    Private Sub dgvDefaultMargins_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDefaultMargins.CellValueChanged
        ' If the ignore flag is set then clear it and return.
        If IgnoreNextDefaultMarginFormatEvent Then
            ' The flag is set just before this handler writes the paired cell. That write raises
            ' CellValueChanged again, and this return consumes the flag, so margin and markup do
            ' not keep recalculating each other.
            IgnoreNextDefaultMarginFormatEvent = False

            Return
        End If

        Try


            ' Only look at column changes for the margin and markup.

            If e.ColumnIndex < 1 Then Return

            ' Row index -1 is the header row, which holds no data.
            If e.RowIndex < 0 Then Return

            If dgvDefaultMargins.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is DBNull.Value Then Return

            ' A cell that is Nothing or an empty string also ends here, because in Visual Basic
            ' Nothing compares equal to String.Empty.
            If Not IsNumeric(dgvDefaultMargins.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) AndAlso dgvDefaultMargins.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = String.Empty Then Return


            ' In all cases recalc the markup or margin.

            Dim ct As DefaultMarginColumnTypes = DefaultMarginColumnTypes.dmctUnknown

            Select Case e.ColumnIndex

                Case 1
                    ' Don't change the next line or the validation will not be bypassed.
                    IgnoreNextDefaultMarginFormatEvent = True

                    Dim NewMargin As Double = CType(dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMargin").Value, Double)
                    Dim NewMarkup As Double = 0
                    ' Markup is profit as a percentage of cost. For example, a 20% margin gives 20
                    ' / (100 - 20) * 100 = 25% markup, and a 50% margin gives 100%.
                    NewMarkup = NewMargin / (100 - NewMargin) * 100

                    dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMarkup").Value = NewMarkup

                    ct = DefaultMarginColumnTypes.dmctTradeMargin

                Case 2

                    IgnoreNextDefaultMarginFormatEvent = True

                    Dim NewMargin As Double = CType(dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMargin").Value, Double)
                    Dim NewMarkup As Double = 0
                    NewMarkup = NewMargin / (100 - NewMargin) * 100

                    dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMarkup").Value = NewMarkup

                    ct = DefaultMarginColumnTypes.dmctRetailMargin

                Case 3

                    IgnoreNextDefaultMarginFormatEvent = True

                    Dim NewMargin As Double = 0
                    Dim NewMarkup As Double = CType(dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMarkup").Value, Double)
                    ' This is the inverse of the margin formula. A 25% markup gives (1 - 1 / 1.25)
                    ' * 100 = 20% margin.
                    NewMargin = (1 - (1 / ((NewMarkup / 100) + 1))) * 100

                    dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMargin").Value = NewMargin

                    ct = DefaultMarginColumnTypes.dcmtTradeMarkup

                Case 4

                    IgnoreNextDefaultMarginFormatEvent = True

                    Dim NewMargin As Double = 0
                    Dim NewMarkup As Double = CType(dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMarkup").Value, Double)
                    NewMargin = (1 - (1 / ((NewMarkup / 100) + 1))) * 100

                    dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMargin").Value = NewMargin

                    ct = DefaultMarginColumnTypes.dcmtRetailMarkup

            End Select

            ' The prompt appears only when the subcategory option is ticked, no batch refresh is
            ' running, and the edited row is a category row (IsSubcategory False). MessageBox.Show
            ' is the last AndAlso term, so it is never shown unless all earlier tests pass.
            If cbUpdateSubcategoryMargins.Checked And (Not SuppressDefaultMarginCategoryPropagationPrompts) AndAlso dgvDefaultMargins.Rows(e.RowIndex).Cells("IsSubcategory").Value = False AndAlso MessageBox.Show("You have changed the " & GetDefaultMarginColumnTypeName(ct) & " for a product category." & vbNewLine & vbNewLine &
                                                                                                                                 "Would you like to update all of the product subcategories in this category to use this " & GetDefaultMarginColumnTypeName(ct) & "?" &
                                                                                                                                 vbNewLine & vbNewLine & "This will not change the sell price of any of your products, it will only affect the default " & GetDefaultMarginColumnTypeName(ct) & " that is applied to newly created products.", "Update Subcategories", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                ' Cycle through all the subcategories of this category and update the changed value.
                For Each Row As DataGridViewRow In dgvDefaultMargins.Rows

                    ' The edited row is skipped; it already holds the new value and its derived
                    ' column.
                    If Row.Index <> e.RowIndex Then


                        ' A row counts as a subcategory of the edited category when its
                        ' ParentCategoryId equals the category row's OriginalCategoryId. Each
                        ' value written here raises CellValueChanged for that subcategory row in
                        ' turn.
                        If (Row.Cells("ParentCategoryId").Value = dgvDefaultMargins.Rows(e.RowIndex).Cells("OriginalCategoryId").Value) Then
                            ' OK, we are in a subcategory. Propagate the changes.
                            Select Case ct
                                Case DefaultMarginColumnTypes.dmctTradeMargin

                                    Row.Cells("TradeMargin").Value = dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMargin").Value

                                    Dim NewMargin As Double = CType(dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMargin").Value, Double)
                                    Dim NewMarkup As Double = 0
                                    NewMarkup = NewMargin / (100 - NewMargin) * 100

                                    Row.Cells("TradeMarkup").Value = NewMarkup

                                Case DefaultMarginColumnTypes.dmctRetailMargin

                                    Row.Cells("RetailMargin").Value = dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMargin").Value

                                    Dim NewMargin As Double = CType(dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMargin").Value, Double)
                                    Dim NewMarkup As Double = 0
                                    NewMarkup = NewMargin / (100 - NewMargin) * 100
                                    Row.Cells("RetailMarkup").Value = NewMarkup

                                Case DefaultMarginColumnTypes.dcmtTradeMarkup
                                    Row.Cells("TradeMarkup").Value = dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMarkup").Value

                                    Dim NewMargin As Double = 0
                                    Dim NewMarkup As Double = CType(dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMarkup").Value, Double)
                                    NewMargin = (1 - (1 / ((NewMarkup / 100) + 1))) * 100

                                    Row.Cells("TradeMargin").Value = NewMargin
                                Case DefaultMarginColumnTypes.dcmtRetailMarkup

                                    Row.Cells("RetailMarkup").Value = dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMarkup").Value

                                    Dim NewMargin As Double = 0
                                    Dim NewMarkup As Double = CType(dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMarkup").Value, Double)
                                    NewMargin = (1 - (1 / ((NewMarkup / 100) + 1))) * 100

                                    Row.Cells("RetailMargin").Value = NewMargin

                            End Select

                        End If

                    End If

                Next

            End If


        Catch ex As Exception

            MessageBox.Show("Could not calculate default margin/markup values." & vbNewLine & vbNewLine & ex.Message, "Default Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Gives rows whose IsSubcategory is False a bold font and a PeachPuff background, so
    ''' categories stand out from their subcategories.
    ''' </summary>
    Private Sub dgvDefaultMargins_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles dgvDefaultMargins.RowPostPaint
        ' Make category rows stand out.
        If CType(dgvDefaultMargins.Rows(e.RowIndex).Cells("IsSubcategory").Value, Boolean) = False Then

            Dim dg As DataGridViewCellStyle = dgvDefaultMargins.DefaultCellStyle
            ' A bold Font is created only when the row has no font of its own yet, so repeated
            ' paints reuse the first one instead of allocating a new Font on every paint.
            If dgvDefaultMargins.Rows(e.RowIndex).DefaultCellStyle.Font Is Nothing Then
                Dim ft As New Font(dg.Font.FontFamily, dg.Font.Size, FontStyle.Bold)

                dgvDefaultMargins.Rows(e.RowIndex).DefaultCellStyle.Font = ft
            End If
            dgvDefaultMargins.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.PeachPuff

        End If
    End Sub

    ''' <summary>
    ''' Saves every added or modified default margin row, keyed by OriginalCategoryId. Subcategory
    ''' rows go to the Subcategories update methods and category rows to this form's own
    ''' UpdateDefaultRetailMargin and UpdateDefaultTradeMargin. Column names are taken from the
    ''' ProductMarginDefaults property names through PropName, so they must match the table's
    ''' columns.
    ''' </summary>
    Private Sub CommitDefaultMarginData()
        Try

            If dtProductMarginDefaults Is Nothing Then Return

            ' GetChanges returns Nothing, not an empty table, when no row has been added, changed
            ' or deleted.
            Dim drChanged As DataTable = dtProductMarginDefaults.GetChanges()

            If drChanged Is Nothing Then
                ' Nothing was changed, no need to save.
                Return
            End If

            For Each operation As DataRow In drChanged.Rows


                If CBool(operation(PropName(Of Boolean)(Function() ProductMarginDefaults(0).IsSubcategory))) Then

                    ' A missing retail margin is saved as 0 rather than skipped; the trade margin
                    ' checks below follow the same rule.
                    If operation(PropName(Of Double)(Function() ProductMarginDefaults(0).RetailMargin)) Is Nothing OrElse IsDBNull(operation(PropName(Of Double)(Function() ProductMarginDefaults(0).RetailMargin))) Then

                        Subcategories.UpdateDefaultRetailMargin(CType(operation(PropName(Of Integer)(Function() ProductMarginDefaults(0).OriginalCategoryId)), Integer), 0, Nothing)

                    Else

                        Subcategories.UpdateDefaultRetailMargin(CType(operation(PropName(Of Integer)(Function() ProductMarginDefaults(0).OriginalCategoryId)), Integer), CType(operation(PropName(Of Double)(Function() ProductMarginDefaults(0).RetailMargin)), Double), Nothing)

                    End If

                    If operation(PropName(Of Double)(Function() ProductMarginDefaults(0).TradeMargin)) Is Nothing OrElse IsDBNull(operation(PropName(Of Double)(Function() ProductMarginDefaults(0).TradeMargin))) Then

                        Subcategories.UpdateDefaultTradeMargin(CType(operation(PropName(Of Integer)(Function() ProductMarginDefaults(0).OriginalCategoryId)), Integer), 0, Nothing)

                    Else

                        Subcategories.UpdateDefaultTradeMargin(CType(operation(PropName(Of Integer)(Function() ProductMarginDefaults(0).OriginalCategoryId)), Integer), CType(operation(PropName(Of Double)(Function() ProductMarginDefaults(0).TradeMargin)), Double), Nothing)

                    End If


                Else

                    If operation(PropName(Of Double)(Function() ProductMarginDefaults(0).RetailMargin)) Is Nothing OrElse IsDBNull(operation(PropName(Of Double)(Function() ProductMarginDefaults(0).RetailMargin))) Then

                        UpdateDefaultRetailMargin(CType(operation(PropName(Of Integer)(Function() ProductMarginDefaults(0).OriginalCategoryId)), Integer), 0, Nothing)

                    Else

                        UpdateDefaultRetailMargin(CType(operation(PropName(Of Integer)(Function() ProductMarginDefaults(0).OriginalCategoryId)), Integer), CType(operation(PropName(Of Double)(Function() ProductMarginDefaults(0).RetailMargin)), Double), Nothing)

                    End If

                    If operation(PropName(Of Double)(Function() ProductMarginDefaults(0).TradeMargin)) Is Nothing OrElse IsDBNull(operation(PropName(Of Double)(Function() ProductMarginDefaults(0).TradeMargin))) Then

                        UpdateDefaultTradeMargin(CType(operation(PropName(Of Integer)(Function() ProductMarginDefaults(0).OriginalCategoryId)), Integer), 0, Nothing)

                    Else

                        UpdateDefaultTradeMargin(CType(operation(PropName(Of Integer)(Function() ProductMarginDefaults(0).OriginalCategoryId)), Integer), CType(operation(PropName(Of Double)(Function() ProductMarginDefaults(0).TradeMargin)), Double), Nothing)

                    End If


                End If

            Next

            ' Recomputes the derived markup columns after saving, with subcategory prompts
            ' suppressed.
            RefreshDefaultmarginCalculatedColumns()

        Catch ex As Exception
            MessageBox.Show("Could not save changes to default margin options." & vbNewLine & vbNewLine & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub dgvDefaultMargins_VisibleChanged(sender As Object, e As EventArgs) Handles dgvDefaultMargins.VisibleChanged
        RefreshDefaultmarginCalculatedColumns()
    End Sub

#End Region

#Region "Order::LoyaltyPoints"

    Private Sub dgvLoyaltyPoints_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvLoyaltyPoints.CellValidating


        If e.ColumnIndex >= 1 AndAlso e.FormattedValue <> String.Empty Then

            If Not IsNumeric(e.FormattedValue) Then

                MessageBox.Show(e.FormattedValue & " is not a valid number." & vbNewLine & vbNewLine & "Click Ok then press [Esc] to cancel changes.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True

                Return
            End If

            If e.FormattedValue < 0.0 Then
                MessageBox.Show("Values cannot be less than zero." & vbNewLine & vbNewLine & "Click Ok then press [Esc] to cancel changes.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Replaces a DBNull in any data column with 0, so every loyalty value is numeric when
    ''' CommitLoyaltyPointsData casts it to Integer. Writing the 0 raises this handler again, but
    ''' the cell is then no longer DBNull, so nothing further happens.
    ''' </summary>
    Private Sub dgvLoyaltyPoints_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvLoyaltyPoints.CellValueChanged
        If e.ColumnIndex >= 1 AndAlso e.RowIndex >= 0 Then

            If dgvLoyaltyPoints.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is DBNull.Value Then

                dgvLoyaltyPoints.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0
                Return
            End If

        End If
    End Sub

    ''' <summary>
    ''' The category flag is read from column index 2 rather than by name, so this depends on the
    ''' grid's column order.
    ''' </summary>
    Private Sub dgvLoyaltyPoints_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles dgvLoyaltyPoints.RowPostPaint
        ' Make category rows stand out.
        If CBool(dgvLoyaltyPoints.Rows(e.RowIndex).Cells(2).Value) = False Then

            Dim dg As DataGridViewCellStyle = dgvLoyaltyPoints.DefaultCellStyle
            If dgvLoyaltyPoints.Rows(e.RowIndex).DefaultCellStyle.Font Is Nothing Then
                Dim ft As New Font(dg.Font.FontFamily, dg.Font.Size, FontStyle.Bold)

                dgvLoyaltyPoints.Rows(e.RowIndex).DefaultCellStyle.Font = ft
            End If
            dgvLoyaltyPoints.Rows(e.RowIndex).DefaultCellStyle.BackColor = Color.PeachPuff

        End If
    End Sub

    ''' <summary>
    ''' Saves changed loyalty point rows, keyed by CategoryId and routed to subcategory or category
    ''' updates by IsSubcategory. No DBNull guard is needed here because the value-changed handler
    ''' has already replaced nulls with 0.
    ''' </summary>
    Private Sub CommitLoyaltyPointsData()
        Try

            If dtLoyaltyPointsDefaults Is Nothing Then Return

            Dim drChanged As DataTable = dtLoyaltyPointsDefaults.GetChanges()

            If drChanged Is Nothing Then
                ' Nothing was changed, no need to save.
                Return
            End If


            For Each operation As DataRow In drChanged.Rows
                If CBool(operation(PropName(Of Boolean)(Function() LoyaltyPointsDefaults(0).IsSubcategory))) Then
                    ' CType from Double to Integer rounds to the nearest whole number, with halves
                    ' going to the even neighbour: 2.5 is saved as 2 and 3.5 as 4.
                    Subcategories.UpdateDefaultLoyaltyPoints(CType(operation(PropName(Of Integer)(Function() LoyaltyPointsDefaults(0).CategoryId)), Integer), CType(operation(PropName(Of Double)(Function() LoyaltyPointsDefaults(0).LoyaltyPoints)), Integer), Nothing)
                Else
                    UpdateDefaultLoyaltyPoints(CType(operation(PropName(Of Integer)(Function() LoyaltyPointsDefaults(0).CategoryId)), Integer), CType(operation(PropName(Of Double)(Function() LoyaltyPointsDefaults(0).LoyaltyPoints)), Integer), Nothing)
                End If
            Next


        Catch ex As Exception
            MessageBox.Show("Could not save changes to loyalty point options." & vbNewLine & vbNewLine & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub dgvLoyaltyPoints_VisibleChanged(sender As Object, e As EventArgs) Handles dgvLoyaltyPoints.VisibleChanged
        RefreshDefaultmarginCalculatedColumns()
    End Sub

#End Region

#Region "Customers::Types"

    ''' <summary>
    ''' Saves customer type changes, clears their change tracking, and flags the open customer
    ''' form's type list for reloading.
    ''' </summary>
    Private Sub CommitCustomerTypesData()
        Try
            If HasCustomerTypesDataChanged() Then
                IXTETOR.Customers.Types.Update(dtCustomerTypes.GetChanges(), Nothing)
                ' Accepting the changes clears the row states, so the next commit does not resend
                ' rows that were already saved.
                dtCustomerTypes.AcceptChanges()

                ' The "REFRESH" tag is set only when a customer form instance exists, which lets
                ' its customer type drop-down detect that its list is out of date.
                If CustomerForm IsNot Nothing Then CustomerForm.ddlCustomerType.Tag = "REFRESH"

                RefreshCustomerTypesDefaultDataSet()
            End If
        Catch ex As Exception
            MessageBox.Show("Could not save changes to customer type options." & vbNewLine & vbNewLine & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Order::Types"

    ''' <summary>
    ''' Saves order type changes and then reloads the grid from the data source. Rebuilding the
    ''' table also clears its change state.
    ''' </summary>
    Private Sub CommitOrderTypesData()
        Try
            If HasOrderTypesDatachanged() Then

                IXTETOR.Orders.Types.Update(dtOrderTypes.GetChanges(), Nothing)

                RefreshSettingsOrderTypes()
            End If
        Catch ex As Exception
            MessageBox.Show("Could not save changes to order type options." & vbNewLine & vbNewLine & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads order types into OrderTypes and a new dtOrderTypes, then binds the grid. Load
    ''' failures are reported in a message box and leave the previous binding in place.
    ''' </summary>
    Private Sub RefreshSettingsOrderTypes()
        Try


            OrderTypes = IXTETOR.Orders.Types.List(Nothing)

            dtOrderTypes = ToDataTable(OrderTypes)

            ' Dispense with default columns and regenerate.
            dgvOrderTypes.AutoGenerateColumns = False
            ' With AutoGenerateColumns off, only the grid's existing columns are shown, and each
            ' is filled through its DataPropertyName.
            dgvOrderTypes.DataSource = dtOrderTypes

            ' Columns 0 and 1 are bound by the OrderTypeId and Description property names, so the
            ' first two grid columns must be the id and the description.
            dgvOrderTypes.Columns(0).DataPropertyName = PropName(Of Integer)(Function() OrderTypes(0).OrderTypeId)
            dgvOrderTypes.Columns(1).DataPropertyName = PropName(Of String)(Function() OrderTypes(0).Description)


        Catch ex As Exception
            MessageBox.Show("Could not load order types." & vbNewLine & vbNewLine & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Settings::Order Statuses"

    ''' <summary>
    ''' Follows the same pattern as the order types: if anything changed, send the changed rows,
    ''' then rebuild the statuses grid from a fresh load.
    ''' </summary>
    Private Sub CommitOrderStatusData()
        Try
            If HasOrderStatusDatachanged() Then
                IXTETOR.Orders.Statuses.Update(dtOrderStatuses.GetChanges(), Nothing)

                RefreshSettingsOrderStatuses()

            End If
        Catch ex As Exception
            MessageBox.Show("Could not save changes to order status options." & vbNewLine & vbNewLine & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#End Region

End Class
