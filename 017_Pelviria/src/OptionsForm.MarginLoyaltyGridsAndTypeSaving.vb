' Keeps the options dialog's category default-margin and loyalty-point grids consistent, and saves
' them back to storage along with customer types, order types and order statuses. Each margin-grid
' row holds a margin and a markup for trade and for retail. Editing either value of a pair makes
' the change handler recalculate the other, and for a top-level category the user may copy the new
' value to the rows whose parent id matches it. Validation handlers reject non-numeric and
' negative input before a value is committed. Each Commit method sends only the changed rows of
' its DataTable to the matching data layer, then refreshes grid or list state; the margin commit
' re-runs the calculated columns afterwards.
Imports IXTETOR.Config.Customers
Imports IXTETOR.Config.Products
Imports IXTETOR.Customers
Imports IXTETOR.db
Imports IXTETOR.Orders

Partial Public Class OptionsForm
    Inherits Classes.DpiAwareForm


#Region "Vars"

#End Region


#Region "Default Margins"

    ''' <summary>
    ''' Re-fires the change handler for each row's trade and retail margin cells, so each markup is
    ''' recomputed from its margin; markup cells are never the source here. Cells whose Value is
    ''' Nothing are skipped, while DBNull cells reach the handler and return there.
    ''' </summary>
    Private Sub RefreshDefaultmarginCalculatedColumns()

        ' Held for the whole loop so that recomputing top-level rows does not ask the user about
        ' copying values to subcategories; it is cleared again once every row has been processed.
        Me.SuppressDefaultMarginCategoryPropagationPrompts = True

        ' Force calculated margins/markups to be re-calculated (ensures calculations adjust to new prevailing currency values)
        For Each dgvr As DataGridViewRow In dgvDefaultMargins.Rows
            If Not dgvr.Cells("TradeMargin").Value Is Nothing Then
                ' The enum value doubles as the column index, so this passes the trade margin
                ' column as if the user had edited it. Example: a stored margin of 20 yields a
                ' markup of 25.
                dgvDefaultMargins_CellValueChanged(Me, New DataGridViewCellEventArgs(DefaultMarginColumnTypes.dmctTradeMargin, dgvr.Index))
            End If
            If Not dgvr.Cells("RetailMargin").Value Is Nothing Then
                dgvDefaultMargins_CellValueChanged(Me, New DataGridViewCellEventArgs(DefaultMarginColumnTypes.dmctRetailMargin, dgvr.Index))
            End If
        Next

        Me.SuppressDefaultMarginCategoryPropagationPrompts = False

    End Sub

    ''' <summary>
    ''' Runs before a typed value is committed; setting e.Cancel keeps the cell in edit mode, so the
    ''' user must correct the entry or press Esc. Columns ordered before the trade margin (the
    ''' description) and blank entries pass unchecked.
    ''' </summary>
    Private Sub dgvDefaultMargins_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvDefaultMargins.CellValidating

        ' Ignore desc
        If e.ColumnIndex < DefaultMarginColumnTypes.dmctTradeMargin Then Exit Sub

        ' Ignore empty strings
        If e.FormattedValue = String.Empty Then Exit Sub

        ' IsNumeric is checked first because the later comparisons convert FormattedValue to a
        ' number implicitly and would throw on text.
        If Not IsNumeric(e.FormattedValue) Then
            MessageBox.Show(e.FormattedValue & " is not a valid number." & vbCrLf & vbCrLf & "Click Ok then press [Esc] to cancel changes.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub
        End If

        ' Only margin columns are capped below 100. The markup formula divides by 100 minus the
        ' margin, so 100 would divide by zero and anything above it would give a negative markup.
        ' Markup columns have no upper limit.
        If e.ColumnIndex = DefaultMarginColumnTypes.dmctTradeMargin OrElse e.ColumnIndex = DefaultMarginColumnTypes.dmctRetailMargin Then
            If e.FormattedValue >= 100.0R Then
                MessageBox.Show("Margin cannot be greater than or equal to 100." & vbCrLf & vbCrLf & "Click Ok then press [Esc] to cancel changes.", "Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Applies to all four value columns, so zero is accepted but negatives are not.
        If e.FormattedValue < 0.0R Then
            MessageBox.Show("Values cannot be less than zero." & vbCrLf & vbCrLf & "Click Ok then press [Esc] to cancel changes.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub
        End If

    End Sub


    ''' <summary>
    ''' Keeps each margin and its markup in step. Whichever of the pair the user edited is taken as
    ''' the source, and the partner cell is overwritten. For a top-level category the handler can
    ''' then offer to push the edited value down to that category's subcategory rows.
    ''' </summary>
    Private Sub dgvDefaultMargins_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvDefaultMargins.CellValueChanged

        ' Writing the partner cell below raises this event again for that cell. The flag, set just
        ' before that write, makes the nested call return at once and clear itself, so the derived
        ' value is not used to recompute the value the user typed.
        If Me.IgnoreNextDefaultMarginFormatEvent Then
            Me.IgnoreNextDefaultMarginFormatEvent = False
            Exit Sub
        End If

        ' Converting a cell to Double can throw on unexpected content; any failure in the block is
        ' reported in a message box instead of propagating out of the event.
        Try
            ' Ignore desc
            If e.ColumnIndex < DefaultMarginColumnTypes.dmctTradeMargin Then Exit Sub

            ' Ignore unloaded rows
            If e.RowIndex < 0 Then Exit Sub


            ' Cleared cells come back from the bound table as DBNull and are left without a
            ' recalculated partner.
            If dgvDefaultMargins.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is DBNull.Value Then Exit Sub

            ' Ignore empty strings
            If Not IsNumeric(dgvDefaultMargins.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
                ' A blank string leaves the partner cell unchanged; any other non-numeric content
                ' continues to the conversion below, where a failure lands in the Catch block.
                If dgvDefaultMargins.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = String.Empty Then Exit Sub
            End If

            ' There are four cells - trade margin, retail margin, trade markup, retail markup - there are only two pieces of information
            ' - the other two really should be calculated
            Dim ColumnType As DefaultMarginColumnTypes = DefaultMarginColumnTypes.dmctUnknown
            ' Enum values are the column indexes, so each case matches one editable value column;
            ' ColumnType records which one drove the change, for the prompt wording and the
            ' propagation below.
            Select Case e.ColumnIndex
                Case DefaultMarginColumnTypes.dmctTradeMargin
                    Me.IgnoreNextDefaultMarginFormatEvent = True

                    ' Trade margin is used instead of markup, so calculate a markup
                    Dim TradeMargin As Double = dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMargin").Value
                    Dim TradeMarkup As Double = 0.0R

                    ' Markup on cost from margin on price: markup = margin / (100 - margin) * 100.
                    ' Example: a margin of 20 gives 20 / 80 * 100 = 25, and a margin of 50 gives
                    ' 100.
                    TradeMarkup = TradeMargin / (100.0R - TradeMargin) * 100.0R
                    dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMarkup").Value = TradeMarkup

                    ColumnType = DefaultMarginColumnTypes.dmctTradeMargin

                Case DefaultMarginColumnTypes.dmctRetailMargin
                    Me.IgnoreNextDefaultMarginFormatEvent = True

                    ' Retail margin is used instead of markup, so calculate a markup
                    Dim RetailMargin As Double = dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMargin").Value
                    Dim RetailMarkup As Double = 0.0R

                    ' Same conversion as the trade case, applied to the retail pair.
                    RetailMarkup = RetailMargin / (100.0R - RetailMargin) * 100.0R
                    dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMarkup").Value = RetailMarkup

                    ColumnType = DefaultMarginColumnTypes.dmctRetailMargin

                Case DefaultMarginColumnTypes.dcmtTradeMarkup
                    Me.IgnoreNextDefaultMarginFormatEvent = True

                    ' Trade markup is used instead of margin, so calculate a margin
                    Dim TradeMargin As Double = 0.0R
                    Dim TradeMarkup As Double = dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMarkup").Value


                    ' Inverse of the margin formula: margin = (1 - 1 / (markup / 100 + 1)) * 100.
                    ' Example: a markup of 25 gives (1 - 1 / 1.25) * 100 = 20. Any non-negative
                    ' markup yields a margin from 0 up to, but below, 100.
                    TradeMargin = (1.0R - (1.0R / ((TradeMarkup / 100.0R) + 1.0R))) * 100.0R
                    dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMargin").Value = TradeMargin

                    ColumnType = DefaultMarginColumnTypes.dcmtTradeMarkup

                Case DefaultMarginColumnTypes.dcmtRetailMarkup
                    Me.IgnoreNextDefaultMarginFormatEvent = True

                    ' Retail markup is used instead of margin, so calculate a margin
                    Dim RetailMargin As Double = 0.0R
                    Dim RetailMarkup As Double = dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMarkup").Value

                    ' Same inverse conversion as the trade case, applied to the retail pair.
                    RetailMargin = (1.0R - (1.0R / ((RetailMarkup / 100.0R) + 1.0R))) * 100.0R
                    dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMargin").Value = RetailMargin

                    ColumnType = DefaultMarginColumnTypes.dcmtRetailMarkup

            End Select

            ' The prompt appears only when the propagation option is ticked, the refresh loop is
            ' not running, and the edited row is a top-level category, meaning IsSubcategory is
            ' False.
            If cbUpdateSubcategoryMargins.Checked And Not Me.SuppressDefaultMarginCategoryPropagationPrompts AndAlso dgvDefaultMargins.Rows(e.RowIndex).Cells("IsSubcategory").Value = False Then
                ' This category is interdependent with its subcategories - confirm if the user wants the new values to be set to all of the
                ' direct subcategories
                If MessageBox.Show("You have changed the " & GetDefaultMarginColumnTypeName(ColumnType) & " for a product category." & vbCrLf & vbCrLf & _
                                   "Would you like to update all of the product subcategories in this category to use this " & GetDefaultMarginColumnTypeName(ColumnType) & "?" & vbCrLf & vbCrLf & _
                                   "This will not change the sell price of any of your products, it will only affect the default " & GetDefaultMarginColumnTypeName(ColumnType) & " that is applied to newly created products.", "Update Subcategories", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                    ' Loop through all rows and obtain margin values from current row
                    Dim gvr As DataGridViewRow = dgvDefaultMargins.Rows(e.RowIndex)
                    ' Rows are matched by ParentCategoryId against the edited row's
                    ' OriginalCategoryId, so only direct children of this category receive the
                    ' value; rows further down the hierarchy are not matched by this loop.
                    For Each dgvr As DataGridViewRow In dgvDefaultMargins.Rows
                        If dgvr.Index <> e.RowIndex Then

                            ' Get parent category id to see if value should be inherited
                            If dgvr.Cells("ParentCategoryId").Value = gvr.Cells("OriginalCategoryId").Value Then

                                ' The copied value and its recalculated partner are written to
                                ' each matching row with the same formulas as above, so every
                                ' updated subcategory keeps a consistent margin and markup pair.
                                Select Case ColumnType
                                    Case DefaultMarginColumnTypes.dmctTradeMargin
                                        dgvr.Cells("TradeMargin").Value = gvr.Cells("TradeMargin").Value

                                        Dim TradeMargin As Double = dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMargin").Value
                                        Dim TradeMarkup As Double = 0.0R

                                        TradeMarkup = TradeMargin / (100.0R - TradeMargin) * 100.0R
                                        dgvr.Cells("TradeMarkup").Value = TradeMarkup
                                    Case DefaultMarginColumnTypes.dmctRetailMargin
                                        dgvr.Cells("RetailMargin").Value = gvr.Cells("RetailMargin").Value

                                        Dim RetailMargin As Double = dgvDefaultMargins.Rows(e.RowIndex).Cells("RetailMargin").Value
                                        Dim RetailMarkup As Double = 0.0R

                                        RetailMarkup = RetailMargin / (100.0R - RetailMargin) * 100.0R
                                        dgvr.Cells("RetailMarkup").Value = RetailMarkup
                                    Case DefaultMarginColumnTypes.dcmtTradeMarkup
                                        dgvr.Cells("TradeMarkup").Value = dgvDefaultMargins.Rows(e.RowIndex).Cells("TradeMarkup").Value

                                        Dim TradeMargin As Double = 0.0R
                                        Dim TradeMarkup As Double = gvr.Cells("TradeMarkup").Value

                                        TradeMargin = (1.0R - (1.0R / ((TradeMarkup / 100.0R) + 1.0R))) * 100.0R
                                        dgvr.Cells("TradeMargin").Value = TradeMargin
                                    Case DefaultMarginColumnTypes.dcmtRetailMarkup
                                        dgvr.Cells("RetailMarkup").Value = gvr.Cells("RetailMarkup").Value

                                        Dim RetailMargin As Double = 0.0R
                                        Dim RetailMarkup As Double = gvr.Cells("RetailMarkup").Value

                                        RetailMargin = (1.0R - (1.0R / ((RetailMarkup / 100.0R) + 1.0R))) * 100.0R
                                        dgvr.Cells("RetailMargin").Value = RetailMargin
                                End Select
                            End If


                        End If
                    Next

                End If

            End If

        Catch ex As Exception
            ' On failure, any cells already written before the exception stay as they are; only
            ' the message is shown.
            MessageBox.Show("Could not calculate default margin/markup values." & vbCrLf & vbCrLf & ex.Message, "Default Margin Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub dgvDefaultMargins_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvDefaultMargins.RowPostPaint

        ' Top-level categories are shown bold on a PeachPuff background. This runs on every
        ' repaint of the row; the bold Font is built only the first time.
        If CBool(dgvDefaultMargins.Rows(e.RowIndex).Cells("IsSubcategory").Value) = False Then
            If dgvDefaultMargins.Rows(e.RowIndex).DefaultCellStyle.Font Is Nothing Then
                Dim dgvcs As DataGridViewCellStyle = dgvDefaultMargins.DefaultCellStyle
                Dim f As New Font(dgvcs.Font.FontFamily, dgvcs.Font.Size, FontStyle.Bold)
                dgvDefaultMargins.Rows(e.RowIndex).DefaultCellStyle.Font = f
            End If
            dgvDefaultMargins.Rows(e.RowIndex).DefaultCellStyle.BackColor = System.Drawing.Color.PeachPuff
        End If

    End Sub

    Private Sub CommitDefaultMarginData()
        ' Commits any uncommitted changes directly to storage (required as these settings, unlike others, are applied immediately
        ' as opposed to requring they the form be closed normally)
        Try

            ' There is nothing to save until the margin defaults table has been loaded.
            If dtProductMarginDefaults Is Nothing Then Exit Sub
            ' GetChanges returns Nothing when no row has been added, modified or deleted, and the
            ' next check relies on that.
            Dim dtChanges As DataTable = dtProductMarginDefaults.GetChanges()

            If dtChanges Is Nothing Then Exit Sub

            ' Each changed row is routed by its IsSubcategory flag to the subcategory or the
            ' category update, keyed by OriginalCategoryId. Column names come from PropName over
            ' the ProductMarginDefaults properties, so renaming those properties changes the
            ' columns read here.
            For Each dr As DataRow In dtChanges.Rows
                If dr(PropName(Of Boolean)(Function() Me.ProductMarginDefaults(0).IsSubcategory)) Then

                    ' A missing retail margin, whether Nothing or DBNull, is sent as 0 instead of
                    ' the cell value; the trade margin and the category branch below follow the
                    ' same rule.
                    If dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).RetailMargin)) Is Nothing OrElse dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).RetailMargin)) Is DBNull.Value Then
                        IXTETOR.Products.Categories.Subcategories.UpdateDefaultRetailMargin(dr(PropName(Of Integer)(Function() Me.ProductMarginDefaults(0).OriginalCategoryId)), 0, Nothing)
                    Else
                        IXTETOR.Products.Categories.Subcategories.UpdateDefaultRetailMargin(dr(PropName(Of Integer)(Function() Me.ProductMarginDefaults(0).OriginalCategoryId)), dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).RetailMargin)), Nothing)
                    End If

                    If dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).TradeMargin)) Is Nothing OrElse dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).TradeMargin)) Is DBNull.Value Then
                        IXTETOR.Products.Categories.Subcategories.UpdateDefaultTradeMargin(dr(PropName(Of Integer)(Function() Me.ProductMarginDefaults(0).OriginalCategoryId)), 0, Nothing)
                    Else
                        IXTETOR.Products.Categories.Subcategories.UpdateDefaultTradeMargin(dr(PropName(Of Integer)(Function() Me.ProductMarginDefaults(0).OriginalCategoryId)), dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).TradeMargin)), Nothing)
                    End If

                Else

                    If dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).RetailMargin)) Is Nothing OrElse dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).RetailMargin)) Is DBNull.Value Then
                        IXTETOR.Products.Categories.UpdateDefaultRetailMargin(dr(PropName(Of Integer)(Function() Me.ProductMarginDefaults(0).OriginalCategoryId)), 0, Nothing)
                    Else
                        IXTETOR.Products.Categories.UpdateDefaultRetailMargin(dr(PropName(Of Integer)(Function() Me.ProductMarginDefaults(0).OriginalCategoryId)), dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).RetailMargin)), Nothing)
                    End If

                    If dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).TradeMargin)) Is Nothing OrElse dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).TradeMargin)) Is DBNull.Value Then
                        IXTETOR.Products.Categories.UpdateDefaultTradeMargin(dr(PropName(Of Integer)(Function() Me.ProductMarginDefaults(0).OriginalCategoryId)), 0, Nothing)
                    Else
                        IXTETOR.Products.Categories.UpdateDefaultTradeMargin(dr(PropName(Of Integer)(Function() Me.ProductMarginDefaults(0).OriginalCategoryId)), dr(PropName(Of Double)(Function() Me.ProductMarginDefaults(0).TradeMargin)), Nothing)
                    End If

                End If

            Next

            ' Recomputes every markup from the margins after the writes have been sent.
            RefreshDefaultmarginCalculatedColumns()

        Catch ex As Exception
            MessageBox.Show("Could not save changes to default margin options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub dgvDefaultMargins_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvDefaultMargins.VisibleChanged
        ' Recomputes markups whenever the grid is shown or hidden, using the margins currently
        ' held in the table.
        RefreshDefaultmarginCalculatedColumns()
    End Sub

#End Region


#Region "Loyalty Points"

    ''' <summary>
    ''' Same checks as the margin grid without the upper cap: the first column is skipped and any
    ''' non-negative number is accepted.
    ''' </summary>
    Private Sub dgvLoyaltyPoints_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvLoyaltyPoints.CellValidating
        ' Ignore desc
        If e.ColumnIndex < 1 Then Exit Sub

        ' Ignore empty strings
        If e.FormattedValue = String.Empty Then Exit Sub

        If Not IsNumeric(e.FormattedValue) Then
            MessageBox.Show(e.FormattedValue & " is not a valid number." & vbCrLf & vbCrLf & "Click Ok then press [Esc] to cancel changes.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub
        End If

        If e.FormattedValue < 0.0R Then
            MessageBox.Show("Values cannot be less than zero." & vbCrLf & vbCrLf & "Click Ok then press [Esc] to cancel changes.", "Validation Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Only normalises cleared cells; loyalty points have no derived partner column to recalculate.
    ''' </summary>
    Private Sub dgvLoyaltyPoints_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLoyaltyPoints.CellValueChanged
        ' Ignore desc
        If e.ColumnIndex < 1 Then Exit Sub

        ' Ignore unloaded rows
        If e.RowIndex < 0 Then Exit Sub
        If dgvLoyaltyPoints.Rows(e.RowIndex).Cells(e.ColumnIndex).Value Is DBNull.Value Then
            ' A cleared cell is replaced by 0. That assignment raises this event again, which then
            ' sees a numeric value and falls through.
            dgvLoyaltyPoints.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0
            Exit Sub
        End If

        If Not IsNumeric(dgvLoyaltyPoints.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) Then
            If dgvLoyaltyPoints.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = String.Empty Then Exit Sub
        End If
    End Sub

    Private Sub dgvLoyaltyPoints_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvLoyaltyPoints.RowPostPaint
        ' The third cell is read as a Boolean, and rows where it is False are drawn bold on
        ' PeachPuff, as in the margin grid. The bold Font is created once per row and kept in that
        ' row's style.
        If CBool(dgvLoyaltyPoints.Rows(e.RowIndex).Cells(2).Value) = False Then
            If dgvLoyaltyPoints.Rows(e.RowIndex).DefaultCellStyle.Font Is Nothing Then
                Dim dgvcs As DataGridViewCellStyle = dgvLoyaltyPoints.DefaultCellStyle
                Dim f As New Font(dgvcs.Font.FontFamily, dgvcs.Font.Size, FontStyle.Bold)
                dgvLoyaltyPoints.Rows(e.RowIndex).DefaultCellStyle.Font = f
            End If
            dgvLoyaltyPoints.Rows(e.RowIndex).DefaultCellStyle.BackColor = System.Drawing.Color.PeachPuff
        End If
    End Sub

    Private Sub CommitLoyaltyPointsData()
        ' Commits any uncommitted changes directly to storage (required as these settings, unlike others, are applied immediately
        ' as opposed to requring they the form be closed normally)
        Try

            If dtLoyaltyPointsDefaults Is Nothing Then Exit Sub
            Dim dtChanges As DataTable = dtLoyaltyPointsDefaults.GetChanges()

            If dtChanges Is Nothing Then Exit Sub

            For Each dr As DataRow In dtChanges.Rows
                ' Routing mirrors the margin commit: IsSubcategory picks the subcategory or
                ' category update, keyed here by CategoryId. No DBNull substitution is done, so
                ' the LoyaltyPoints value is passed as stored.
                If dr(PropName(Of Boolean)(Function() Me.LoyaltyPointsDefaults(0).IsSubcategory)) Then
                    IXTETOR.Products.Categories.Subcategories.UpdateDefaultLoyaltyPoints(dr(PropName(Of Integer)(Function() Me.LoyaltyPointsDefaults(0).CategoryId)), dr(PropName(Of Double)(Function() Me.LoyaltyPointsDefaults(0).LoyaltyPoints)), Nothing)
                Else
                    IXTETOR.Products.Categories.UpdateDefaultLoyaltyPoints(dr(PropName(Of Integer)(Function() Me.LoyaltyPointsDefaults(0).CategoryId)), dr(PropName(Of Double)(Function() Me.LoyaltyPointsDefaults(0).LoyaltyPoints)), Nothing)
                End If
            Next

        Catch ex As Exception
            MessageBox.Show("Could not save changes to loyalty point options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub dgvLoyaltyPoints_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvLoyaltyPoints.VisibleChanged
        ' This is required as final default margins may be altered by calculated on-the-fly and may not be evident from direct user input
        RefreshDefaultmarginCalculatedColumns()
    End Sub


#End Region


#Region "Customer Types"


    Private Sub CommitCustomerTypesData()

        Try
            ' Nothing is sent unless HasCustomerTypesDataChanged reports edits.
            If Me.HasCustomerTypesDataChanged Then
                IXTETOR.Customers.Types.Update(Me.dtCustomerTypes.GetChanges, Nothing)
                ' Clearing the row states after a successful Update means the next commit does not
                ' resend the same rows. If Update throws, this line is skipped and the changes
                ' stay pending.
                dtCustomerTypes.AcceptChanges()

                ' Mark customer form as requiring a refresh of customer data
                If Not CustomerForm Is Nothing Then CustomerForm.ddlCustomerType.Tag = "REFRESH"

                ' Reloads the customer type defaults once the save has gone through.
                Me.RefreshCustomerTypesDefaultDataSet()
            End If
        Catch ex As Exception
            MessageBox.Show("Could not save changes to customer type options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

#Region "Order Types"

    Private Sub CommitOrderTypesData()

        Try
            ' No AcceptChanges is called here. The reload below replaces dtOrderTypes with a
            ' freshly built table, which also drops the pending row states.
            If Me.HasOrderTypesDatachanged Then
                IXTETOR.Orders.Types.Update(Me.dtOrderTypes.GetChanges, Nothing)
                Me.RefreshSettingsOrderTypes()
            End If
        Catch ex As Exception
            MessageBox.Show("Could not save changes to order type options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads order types from storage, rebuilds dtOrderTypes from the list and rebinds the grid.
    ''' Any load failure leaves the previous binding in place and shows a message.
    ''' </summary>
    Private Sub RefreshSettingsOrderTypes()

        Try
            OrderTypes = IXTETOR.Orders.Types.List(Nothing)
            dtOrderTypes = ToDataTable(OrderTypes)

            ' Turning off column generation before setting DataSource keeps the grid's own
            ' columns; the first two are then bound by property name to the type id and the
            ' description.
            Me.dgvOrderTypes.AutoGenerateColumns = False
            Me.dgvOrderTypes.DataSource = Me.dtOrderTypes
            Me.dgvOrderTypes.Columns(0).DataPropertyName = (PropName(Of Integer)(Function() Me.OrderTypes(0).OrderTypeId))
            Me.dgvOrderTypes.Columns(1).DataPropertyName = (PropName(Of String)(Function() Me.OrderTypes(0).Description))

        Catch ex As Exception
            MessageBox.Show("Could not load order types." & vbCrLf & vbCrLf & ex.Message, "Load Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

#Region "Order Status"

    Private Sub CommitOrderStatusData()

        Try
            If Me.HasOrderStatusDatachanged Then
                ' The reload runs only after a successful Update, as with order types; if Update
                ' throws, it is skipped and the error is shown instead.
                IXTETOR.Orders.Statuses.Update(Me.dtOrderStatuses.GetChanges, Nothing)
                Me.RefreshSettingsOrderStatuses()
            End If
        Catch ex As Exception
            MessageBox.Show("Could not save changes to order status options." & vbCrLf & vbCrLf & ex.Message, "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#End Region

End Class
