' Validates, styles and guards deletion in four option grids: customer types, order statuses,
' order types and purchase types. Each grid follows the same path. CellValidating rejects blank or
' duplicate text before it is committed. DataError catches values the grid could not commit and,
' by checking the row's ErrorText, shows at most one message per row; CellEndEdit clears that
' text. RowPostPaint marks default or protected rows, and UserDeletingRow refuses to delete the
' default row or ids still referenced by stored records before asking for confirmation. Default
' ids come from the form's drop-downs, and the dgvOrderTypes CellEndEdit, DataError, RowPostPaint
' and UserDeletingRow handlers carry no Handles clause, so they run only when attached at run
' time.
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles values the customer type grid failed to commit, replacing the grid's own error
    ''' handling with a single message box.
    ''' </summary>
    Private Sub dgvCustomerTypes_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvCustomerTypes.DataError

        ' Setting Cancel and clearing ThrowException stops the grid from showing its own error
        ' dialog or raising the exception; the handler reports the problem itself below.
        e.Cancel = True
        e.ThrowException = False

        ' When the row already has ErrorText and no exception came with this event, the user has
        ' already been told about the row, so no second message is shown. And does not
        ' short-circuit, so both operands are evaluated.
        If ((dgvCustomerTypes.Rows(e.RowIndex).ErrorText <> String.Empty) And (e.Exception Is Nothing)) Then Exit Sub

        ' A blank CustomerType on a saved row is reported; the new-row placeholder is blank by
        ' nature and is skipped.
        If String.IsNullOrEmpty(dgvCustomerTypes.Rows(e.RowIndex).Cells("CustomerType").FormattedValue) AndAlso Not dgvCustomerTypes.Rows(e.RowIndex).IsNewRow Then
            dgvCustomerTypes.Rows(e.RowIndex).ErrorText = "Customer Type cannot be blank."
            MessageBox.Show("Customer Type cannot be blank." & vbCrLf & vbCrLf &
                            "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If

    End Sub

    ''' <summary>
    ''' Draws the row of the default customer type in bold and returns any other bold row to regular
    ''' weight.
    ''' </summary>
    Private Sub dgvCustomerTypes_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvCustomerTypes.RowPostPaint

        ' Rows whose CustomerTypeId is DBNull, such as a freshly added row, are left unstyled.
        If dgvCustomerTypes.Rows(e.RowIndex).Cells(Globals.PropName(Function() CustomerTypes(0).CustomerTypeId)).Value IsNot DBNull.Value Then
            ' The default is whatever ddlDefaultCustomerType currently shows. Font family and size
            ' come from the grid's default cell style, so only the weight changes.
            If CInt(dgvCustomerTypes.Rows(e.RowIndex).Cells(Globals.PropName(Function() CustomerTypes(0).CustomerTypeId)).Value) = ddlDefaultCustomerType.SelectedValue Then
                With dgvCustomerTypes.DefaultCellStyle
                    ' A new Font is built only when the row is not already bold, so repeated
                    ' paints do not keep replacing the row style.
                    If dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font Is Nothing OrElse Not dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font.Bold Then
                        Dim newDataGridViewCellStyleFont = New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                        dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font = newDataGridViewCellStyleFont
                    End If
                End With
            Else
                'reset to default
                With dgvCustomerTypes.DefaultCellStyle
                    ' Only rows that are currently bold are switched back, so a row that stopped
                    ' being the default is redrawn in regular weight, while untouched rows keep a
                    ' Nothing font.
                    If dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font IsNot Nothing AndAlso dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font.Bold Then
                        Dim newDataGridViewCellStyleFont = New Font(.Font.FontFamily, .Font.Size, FontStyle.Regular)
                        dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font = newDataGridViewCellStyleFont
                    End If
                End With
            End If
        End If

    End Sub

    Private Sub dgvCustomerTypes_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvCustomerTypes.UserDeletingRow
        Dim id As Integer
        id = CInt(e.Row.Cells("CustomerTypeId").Value)
        ' Checks run in order: default type, then stored references, then confirmation. The first
        ' that applies cancels the delete and the rest are skipped.
        If id = ddlDefaultCustomerType.SelectedValue Then
            MessageBox.Show("You cannot delete the default Customer Type.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf IXTETOR.Customers.Types.Count(id, Nothing) > 0 Then
            ' Reached when IXTETOR.Customers.Types.Count reports at least one customer using this
            ' id.
            MessageBox.Show("You cannot delete a Customer Type if it is being referenced by a customer record.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

        ElseIf MessageBox.Show("Are you sure you want to delete Customer Type '" & e.Row.Cells("CustomerType").Value & "'?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
            ' Answering No cancels; Yes lets the grid remove the row.
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' This is True when the id appears in OrderStatuses with its System flag set. Those statuses are
    ''' italic, read-only and cannot be deleted.
    ''' </summary>
    Private Function IsSystemOrderStatus(StatusId As Integer) As Boolean
        ' With no statuses loaded, every id counts as system, so all order-status rows are drawn
        ' italic, locked read-only and refused on delete.
        If OrderStatuses.Count = 0 Then
            Return True
        Else
            ' Any stops at the first match. The Select is an identity projection and does not
            ' change the result.
            Return OrderStatuses.Where(Function(o) o.OrderStatusId = StatusId AndAlso o.System).Select(Function(o) o).Any
        End If
    End Function

    ''' <summary>
    ''' Returns -1 when no statuses are loaded. Otherwise it returns the id of the first status
    ''' flagged DefaultType, or 0 when none is flagged, since FirstOrDefault yields the Integer
    ''' default. For statuses (4, not default), (7, default), (9, default) the result is 7.
    ''' </summary>
    Private Function InitialDefaultOrderStatusTypeId() As Int32
        If OrderStatuses.Count = 0 Then
            Return -1
        Else
            Return OrderStatuses.Where(Function(o) o.DefaultType).Select(Function(o) o.OrderStatusId).FirstOrDefault
        End If
    End Function

    Private Sub dgvOrderStatuses_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvOrderStatuses.CellEndEdit
        ' Clears any message left by CellValidating or DataError once editing ends, so the row's
        ' error glyph goes away.
        dgvOrderStatuses.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    Private Sub dgvOrderStatuses_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvOrderStatuses.CellValidating
        ' Validation does nothing until _Initialised is True.
        If Not (_Initialised) Then Exit Sub

        Dim AllStatus As String
        AllStatus = Nothing

        ' Only the status text column is checked; edits to other columns pass without checks here.
        If dgvOrderStatuses.Columns(e.ColumnIndex).Name = "OrderStatusDataGridViewTextBoxColumn" Then
            dgvOrderStatuses.Rows(e.RowIndex).ErrorText = ""

            ' Text made only of spaces counts as blank because it is trimmed first.
            If String.IsNullOrEmpty(e.FormattedValue.ToString.Trim) Then
                dgvOrderStatuses.Rows(e.RowIndex).ErrorText = "Status cannot be blank."
                MessageBox.Show("Status cannot be blank, please enter a status." & vbCrLf & vbCrLf &
                                "Or click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
                Exit Sub
            Else
                dgvOrderStatuses.Rows(e.RowIndex).ErrorText = ""
            End If

            ' The new value is compared, upper-cased, with column 1 of every other committed row.
            ' The edited row and the new-row placeholder are skipped, so re-entering a row's own
            ' text is allowed, while "Open" clashes with an existing "OPEN".
            For Each r As DataGridViewRow In dgvOrderStatuses.Rows
                If Not (r.Index = e.RowIndex) And Not (r.IsNewRow) Then
                    AllStatus = AllStatus & r.Cells(1).Value.ToString.ToUpper & vbCrLf
                    If r.Cells(1).Value.ToString.ToUpper = e.FormattedValue.ToString.ToUpper Then
                        dgvOrderStatuses.Rows(e.RowIndex).ErrorText = "Order Status must be unique."
                        MessageBox.Show("Order Status must be unique." & vbCrLf & vbCrLf &
                                        "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        ' Cancelling keeps the editor open on the duplicate value until the user
                        ' changes it or presses Esc.
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            Next
        End If

    End Sub

    Private Sub dgvOrderStatuses_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvOrderStatuses.DataError

        e.Cancel = True
        e.ThrowException = False

        ' Skips the message when validation already flagged the row and no exception accompanies
        ' this event.
        If ((dgvOrderStatuses.Rows(e.RowIndex).ErrorText <> String.Empty) And (e.Exception Is Nothing)) Then Exit Sub

        ' Column 1 holds the status text. A blank value on a saved row is reported; the new-row
        ' placeholder is not.
        If String.IsNullOrEmpty(dgvOrderStatuses.Rows(e.RowIndex).Cells(1).FormattedValue) AndAlso Not dgvOrderStatuses.Rows(e.RowIndex).IsNewRow Then
            dgvOrderStatuses.Rows(e.RowIndex).ErrorText = "Order Status cannot be blank."
            MessageBox.Show("Order Status cannot be blank." & vbCrLf & vbCrLf &
                            "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If

    End Sub

    Private Sub dgvOrderStatuses_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvOrderStatuses.RowPostPaint

        ' Rows with no saved status id are neither styled nor locked.
        If dgvOrderStatuses.Rows(e.RowIndex).Cells("StatusIdDataGridViewTextBoxColumn").Value IsNot DBNull.Value Then
            Dim id As Integer = CInt(dgvOrderStatuses.Rows(e.RowIndex).Cells("StatusIdDataGridViewTextBoxColumn").Value)

            ' The default status takes precedence, so a status that is both default and system is
            ' drawn bold, not italic. Only the text cell in column 1 gets the font, using family
            ' and size from dgvOrderTypes.DefaultCellStyle, while the whole row becomes read-only.
            If id = ddlDefaultOrderStatus.SelectedValue Then
                With dgvOrderTypes.DefaultCellStyle
                    If dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font Is Nothing OrElse Not dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font.Bold Then
                        Dim newDataGridViewCellStyleFont As New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                        dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font = newDataGridViewCellStyleFont
                    End If
                    ' Read-only is reapplied on every paint. When the default drop-down changes, a
                    ' former default row that is not a system status falls to the final branch on
                    ' its next paint and becomes editable again.
                    dgvOrderStatuses.Rows(e.RowIndex).ReadOnly = True
                End With

            ElseIf IsSystemOrderStatus(id) Then
                With dgvOrderTypes.DefaultCellStyle
                    ' A new italic Font is built only when the cell is not already italic.
                    If dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font Is Nothing OrElse Not dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font.Italic Then
                        Dim newDataGridViewCellStyleFont As New Font(.Font.FontFamily, .Font.Size, FontStyle.Italic)
                        dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font = newDataGridViewCellStyleFont
                    End If
                    dgvOrderStatuses.Rows(e.RowIndex).ReadOnly = True
                End With
            Else
                ' Any other row returns to the inherited font and can be edited again.
                dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font = Nothing
                dgvOrderStatuses.Rows(e.RowIndex).ReadOnly = False
            End If
        End If
    End Sub

    Private Sub dgvOrderStatuses_RowValidating(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles dgvOrderStatuses.RowValidating
        dgvOrderStatuses.Rows(e.RowIndex).ErrorText = ""

        ' Every row needs a Status Type before the user can leave it; DBNull in the combo cell
        ' means none was picked.
        If dgvOrderStatuses.Rows(e.RowIndex).Cells("ddlOrderStatusTypes").Value Is DBNull.Value Then
            dgvOrderStatuses.Rows(e.RowIndex).ErrorText = "Status Type must be selected"
            MessageBox.Show("Please select a Status Type." & vbCrLf & vbCrLf &
                        "Or click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            ' Selecting the combo cell shows the user which cell needs a value.
            dgvOrderStatuses.Rows(e.RowIndex).Cells("ddlOrderStatusTypes").Selected = True
        End If
    End Sub

    Private Sub dgvOrderStatuses_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvOrderStatuses.UserDeletingRow

        Dim id As Integer
        ' Column 0 holds the status id and column 1 its name.
        id = CInt(e.Row.Cells(0).Value)
        ' Or evaluates IsSystemOrderStatus even when the id is the default; either condition
        ' blocks the delete.
        If (id = ddlDefaultOrderStatus.SelectedValue) Or IsSystemOrderStatus(id) Then
            MessageBox.Show("You cannot delete 'default' or 'system' order statuses." & vbCrLf & vbCrLf,
                            "Delete Error",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf IXTETOR.Orders.Statuses.ReferenceCount(id, Nothing) > 0 Then
            ' A non-zero count from IXTETOR.Orders.Statuses.ReferenceCount means orders still use
            ' this status.
            MessageBox.Show("You cannot delete an order status if it is being referenced by an order.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf MessageBox.Show("Are you sure you want to delete Order Status '" & e.Row.Cells(1).Value & "'?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
            e.Cancel = True

        End If
    End Sub

    Private Sub dgvOrderTypes_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs)
        dgvOrderTypes.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    Private Sub dgvOrderTypes_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvOrderTypes.CellValidating
        If Not (_Initialised) Then Exit Sub

        ' Only the description column is checked, and only for duplicates; blank descriptions are
        ' reported by dgvOrderTypes_DataError.
        If dgvOrderTypes.Columns(e.ColumnIndex).Name = "DescriptionDataGridViewTextBoxColumn2" Then
            dgvOrderTypes.Rows(e.RowIndex).ErrorText = ""

            ' Each other committed row is compared case-insensitively, so "Trade" clashes with an
            ' existing "TRADE".
            For Each r As DataGridViewRow In dgvOrderTypes.Rows
                If Not (r.Index = e.RowIndex) And Not (r.IsNewRow) Then
                    If r.Cells("DescriptionDataGridViewTextBoxColumn2").Value.ToString.ToUpper = e.FormattedValue.ToString.ToUpper Then
                        dgvOrderTypes.Rows(e.RowIndex).ErrorText = "Order Types must be unique."
                        MessageBox.Show("Order Types must be unique." & vbCrLf & vbCrLf &
                                        "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Exit Sub
                    End If
                End If
            Next
        End If

    End Sub

    Private Sub dgvOrderTypes_DataError(sender As Object, e As DataGridViewDataErrorEventArgs)

        e.Cancel = True
        e.ThrowException = False

        If ((dgvOrderTypes.Rows(e.RowIndex).ErrorText <> String.Empty) And (e.Exception Is Nothing)) Then Exit Sub

        ' A blank description on a saved row is reported; the new-row placeholder is skipped.
        If String.IsNullOrEmpty(dgvOrderTypes.Rows(e.RowIndex).Cells("DescriptionDataGridViewTextBoxColumn2").FormattedValue) AndAlso Not dgvOrderTypes.Rows(e.RowIndex).IsNewRow Then
            dgvOrderTypes.Rows(e.RowIndex).ErrorText = "Order Type cannot be blank."
            MessageBox.Show("Order Type cannot be blank." & vbCrLf & vbCrLf &
                            "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        End If

    End Sub

    Private Sub dgvOrderTypes_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs)

        ' Only the row whose id equals IXTETOR.Config.Orders.ShopSaleTypeId is bolded, and a new
        ' Font is assigned on each paint of that row. Other rows are left as they are.
        If CInt(dgvOrderTypes.Rows(e.RowIndex).Cells("OrderTypeIdDataGridViewTextBoxColumn").Value) = IXTETOR.Config.Orders.ShopSaleTypeId Then
            With dgvOrderTypes.DefaultCellStyle
                Dim newDataGridViewCellStyleFont As New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                dgvOrderTypes.Rows(e.RowIndex).DefaultCellStyle.Font = newDataGridViewCellStyleFont
            End With
        End If
    End Sub

    Private Sub dgvOrderTypes_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs)
        Dim id As Integer
        ' The id and description are read from the first selected row rather than from e.Row, so a
        ' row must be selected when the delete starts.
        id = CInt(dgvOrderTypes.SelectedRows(0).Cells("OrderTypeIdDataGridViewTextBoxColumn").Value)
        ' The shop sale type cannot be deleted, though its description stays editable.
        If id = IXTETOR.Config.Orders.ShopSaleTypeId Then
            MessageBox.Show("You cannot delete the 'Shop' order type as it is used as the default for EPOS orders." & vbCrLf & vbCrLf &
                            "However you can change its description.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
        ElseIf IXTETOR.Orders.Types.ReferenceCount(id, Nothing) > 0 Then
            MessageBox.Show("You cannot delete an order type if it is being referenced by an order.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

        ElseIf MessageBox.Show("Are you sure you want to delete Order Type '" & dgvOrderTypes.SelectedRows(0).Cells("DescriptionDataGridViewTextBoxColumn2").Value & "'?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Checks the code editor's current text (EditedFormattedValue, which includes uncommitted
    ''' typing). It stops at the first broken rule, leaving that message in the row's ErrorText and
    ''' returning False.
    ''' </summary>
    Private Function ValidatePurchaseTypesCodeCell(RowIndex As Integer) As Boolean
        dgvPurchaseTypes.Rows(RowIndex).ErrorText = ""

        Dim Code As String = String.Empty
        Code = dgvPurchaseTypes.Rows(RowIndex).Cells("PurchaseTypeCode").EditedFormattedValue

        ' An empty code is accepted only on the new-row placeholder. On a saved row, an empty code
        ' fails IsNumeric below and is reported as not a number.
        If String.IsNullOrEmpty(Code) And dgvPurchaseTypes.Rows(RowIndex).IsNewRow Then
            Return True

        ElseIf Not (IsNumeric(Code)) Then
            dgvPurchaseTypes.Rows(RowIndex).ErrorText = "Purchase Type Code must be a number"
            MessageBox.Show("Purchase Type Code must be a number." & vbCrLf & vbCrLf &
                            "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        ElseIf CDbl(Code) < 0 Then
            ' CDbl runs only after IsNumeric has passed. Zero passes this branch, since only
            ' values below zero are rejected.
            dgvPurchaseTypes.Rows(RowIndex).ErrorText = "Purchase Type Code must be a positive number"
            MessageBox.Show("Purchase Type Code must be a positive number." & vbCrLf & vbCrLf &
                            "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        ElseIf Code.ToString.Contains(".") Then
            ' A decimal point is rejected even when the value is whole, so "12.0" fails here after
            ' passing the two checks above.
            dgvPurchaseTypes.Rows(RowIndex).ErrorText = "Purchase Type Code must be a whole number"
            MessageBox.Show("Purchase Type Code must be a whole number, with no decimal point." & vbCrLf & vbCrLf &
                            "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        ElseIf CDbl(Code) > Int32.MaxValue Then
            ' The code must fit an Int32: "3000000000" fails here while "2147483647"
            ' (Int32.MaxValue) passes.
            dgvPurchaseTypes.Rows(RowIndex).ErrorText = "Purchase Type Code must be less than " & Int32.MaxValue & "."
            MessageBox.Show("Purchase Type Code must be less than " & Int32.MaxValue & "." & vbCrLf & vbCrLf &
                            "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End If

        Return True
    End Function


    ''' <summary>
    ''' Accepts an empty description only on the new-row placeholder; any other empty value is
    ''' reported and returns False.
    ''' </summary>
    Private Function ValidatePurchaseTypesDescriptionCell(RowIndex As Integer) As Boolean
        dgvPurchaseTypes.Rows(RowIndex).ErrorText = ""

        Dim Description As String = String.Empty

        ' EditedFormattedValue gives the text in the editor, even before it is committed to the
        ' cell.
        Description = dgvPurchaseTypes.Rows(RowIndex).Cells("Description").EditedFormattedValue

        If String.IsNullOrEmpty(Description) And dgvPurchaseTypes.Rows(RowIndex).IsNewRow Then
            Return True

        Else
            dgvPurchaseTypes.Rows(RowIndex).ErrorText = ""
            If String.IsNullOrEmpty(Description) Then
                dgvPurchaseTypes.Rows(RowIndex).ErrorText = "Description cannot be blank."
                MessageBox.Show("Description cannot be blank." & vbCrLf & vbCrLf &
                                "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub dgvPurchaseTypes_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPurchaseTypes.CellEndEdit
        dgvPurchaseTypes.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    Private Sub dgvPurchaseTypes_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvPurchaseTypes.CellValidating
        ' Validation does nothing until _InitPurchaseTypes is True.
        If Not (_InitPurchaseTypes) Then Exit Sub

        ' Whatever column is edited, the new value is compared case-insensitively with both the
        ' Description and the PurchaseTypeCode of every other committed row. A description of "10"
        ' is therefore refused when another row has code 10.
        For Each r As DataGridViewRow In dgvPurchaseTypes.Rows
            If Not (r.Index = e.RowIndex) And Not (r.IsNewRow) Then

                If r.Cells("Description").Value.ToString.ToUpper = e.FormattedValue.ToString.ToUpper Then
                    dgvPurchaseTypes.Rows(e.RowIndex).ErrorText = "Descriptions must be unique."
                    MessageBox.Show("Descriptions must be unique." & vbCrLf & vbCrLf &
                                    "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True
                    Exit Sub

                ElseIf r.Cells("PurchaseTypeCode").Value.ToString.ToUpper = e.FormattedValue.ToString.ToUpper Then
                    dgvPurchaseTypes.Rows(e.RowIndex).ErrorText = "Purchase Type Codes must be unique."
                    MessageBox.Show("Purchase Type Codes must be unique." & vbCrLf & vbCrLf &
                                    "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        Next


    End Sub

    Private Sub dgvPurchaseTypes_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvPurchaseTypes.DataError

        e.Cancel = True
        e.ThrowException = False

        ' Skips the message when validation already flagged the row and no exception accompanies
        ' this event.
        If ((dgvPurchaseTypes.Rows(e.RowIndex).ErrorText <> String.Empty) And (e.Exception Is Nothing)) Then Exit Sub

        ' The code is validated before the description, and each validator shows its own message,
        ' so only the first failing rule is reported.
        If Not ValidatePurchaseTypesCodeCell(e.RowIndex) Then Exit Sub

        If Not ValidatePurchaseTypesDescriptionCell(e.RowIndex) Then Exit Sub

    End Sub

    Private Sub dgvPurchaseTypes_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvPurchaseTypes.RowPostPaint

        ' AndAlso keeps the comparison from running on a DBNull id. The row matching
        ' ddlPurchasesDefaultPurchaseTypeID is bolded, using dgvOrderTypes' default font family
        ' and size.
        If Not IXTETOR.Helpers.IsDBNull(dgvPurchaseTypes.Rows(e.RowIndex).Cells("PurchaseTypeId").Value) AndAlso dgvPurchaseTypes.Rows(e.RowIndex).Cells("PurchaseTypeId").Value = ddlPurchasesDefaultPurchaseTypeID.SelectedValue Then
            With dgvOrderTypes.DefaultCellStyle
                If dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font Is Nothing OrElse Not dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font.Bold Then
                    Dim newDataGridViewCellStyleFont As New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                    dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font = newDataGridViewCellStyleFont
                End If
            End With
        Else
            'reset to default
            With dgvOrderTypes.DefaultCellStyle
                ' Only a row that is currently bold is set back to regular, so a row that stopped
                ' being the default is redrawn plainly.
                If dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font IsNot Nothing AndAlso dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font.Bold Then
                    Dim newDataGridViewCellStyleFont As New Font(.Font.FontFamily, .Font.Size, FontStyle.Regular)
                    dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font = newDataGridViewCellStyleFont
                End If
            End With
        End If

    End Sub

    Private Sub dgvPurchaseTypes_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvPurchaseTypes.UserDeletingRow
        Dim id As Integer
        id = CInt(e.Row.Cells("PurchaseTypeId").Value)

        ' As with the other grids, the default is checked first, then stored references, then the
        ' user is asked to confirm.
        If id = ddlPurchasesDefaultPurchaseTypeID.SelectedValue Then
            MessageBox.Show("You cannot delete the default purchase type.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

        ElseIf IXTETOR.Purchases.Types.ReferenceCount(id, Nothing) > 0 Then
            ' A non-zero count from IXTETOR.Purchases.Types.ReferenceCount means purchases still
            ' use this type.
            MessageBox.Show("You cannot delete a purchase type if it is being referenced by a purchase.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True

        ElseIf MessageBox.Show("Are you sure you want to delete Purchase Type '" & e.Row.Cells("Description").Value & "'?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.No Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Maps each margin column type to its display name. dmctUnknown and any value without its own
    ''' Case both return "Unknown".
    ''' </summary>
    Private Function GetDefaultMarginColumnTypeName(MarginColumnType As DefaultMarginColumnTypes) As String
        Select Case MarginColumnType
            Case DefaultMarginColumnTypes.dmctUnknown
                Return "Unknown"
            Case DefaultMarginColumnTypes.dmctTradeMargin
                Return "Trade Margin"
            Case DefaultMarginColumnTypes.dmctRetailMargin
                Return "Retail Margin"
            Case DefaultMarginColumnTypes.dcmtTradeMarkup
                Return "Trade Markup"
            Case DefaultMarginColumnTypes.dcmtRetailMarkup
                Return "Retail Markup"
            Case Else
                Return "Unknown"
        End Select
    End Function

End Class
