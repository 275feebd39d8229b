Imports Pelviria.My.Resources
Imports System.Data.Entity
Imports System.Drawing.Printing
Imports System.Math
Imports System.Security
Imports Pelviria.Classes
Imports Pelviria.Shared
Imports Pelviria.WPF.Framework

Partial Public Class OptionsForm
    Inherits Pelviria.Classes.DpiAwareForm

#Region " CustomerTypes Custom Code "

    ''' <summary>
    ''' Replaces the grid's own data-error dialog with a message; only a blank Customer Type on a
    ''' committed row gets a message, other data errors are cancelled silently.
    ''' </summary>
    Private Sub dgvCustomerTypes_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvCustomerTypes.DataError

        'Stop anymore button clicks and keyboard events until messagebox has been sent and cleared
        e.Cancel = True

        'Stop the default message box from appearing
        e.ThrowException = False

        'Unless cell has already been marked while no exception has been raised then
        If Not (dgvCustomerTypes.Rows(e.RowIndex).ErrorText <> String.Empty And e.Exception Is Nothing) Then

            'If cell value ISNOT valid AND completing a new row
            If String.IsNullOrEmpty(dgvCustomerTypes.Rows(e.RowIndex).Cells("CustomerType").FormattedValue) And Not dgvCustomerTypes.Rows(e.RowIndex).IsNewRow Then

                'Mark the row and show the error message
                dgvCustomerTypes.Rows(e.RowIndex).ErrorText = "Customer Type cannot be blank."
                ' The row is marked before the message, so a repeat DataError without an exception
                ' is skipped by the outer test and the user sees one message, not a cascade.
                MessageBox.Show("Customer Type cannot be blank." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Cancelling keeps the cell in edit mode, so the user must correct the value or
                ' press Esc to discard it.
                e.Cancel = True

            End If

        End If


    End Sub

    ''' <summary>
    ''' This runs on every repaint of a row, so the bold marker follows ddlDefaultCustomerType as
    ''' soon as the row is redrawn.
    ''' </summary>
    Private Sub dgvCustomerTypes_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvCustomerTypes.CellEndEdit
        ' Clears the row error set while the cell was edited, including when the user presses Esc.
        dgvCustomerTypes.Rows.Item(e.RowIndex).ErrorText = String.Empty
    End Sub

    ''' <summary>
    ''' A Customer Type must be unique (ignoring case) and not blank; a valid one reloads the
    ''' default-type list so it shows the current set.
    ''' </summary>
    Private Sub dgvCustomerTypes_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgvCustomerTypes.CellValidating
        If Not _Initialised Then Exit Sub
        If dgvCustomerTypes.Columns(e.ColumnIndex).Name <> "CustomerType" Then Exit Sub

        dgvCustomerTypes.Rows.Item(e.RowIndex).ErrorText = ""

        For Each row As DataGridViewRow In dgvCustomerTypes.Rows
            If row.Index <> e.RowIndex AndAlso Not row.IsNewRow AndAlso
               row.Cells("CustomerType").Value.ToString.ToUpper = e.FormattedValue.ToString.ToUpper Then
                dgvCustomerTypes.Rows.Item(e.RowIndex).ErrorText = "Customer Types must be unique."
                MessageBox.Show("Customer Types must be unique." & ControlChars.CrLf & ControlChars.CrLf &
                                "Click Ok then press [Esc] to cancel changes.",
                                "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True
                Exit Sub
            End If
        Next

        If String.IsNullOrEmpty(e.FormattedValue) Then
            dgvCustomerTypes.CancelEdit()
            e.Cancel = True
            Exit Sub
        End If

        RefreshCustomerTypesDefaultDataSet()
    End Sub

    Private Sub dgvCustomerTypes_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles dgvCustomerTypes.RowPostPaint

        'Highlight default row
        If dgvCustomerTypes.Rows(e.RowIndex).Cells(PropName(Function() CustomerTypes(0).CustomerTypeId)).Value IsNot DBNull.Value Then
            ' The new-row placeholder has a DBNull ID and is skipped by the outer test, so CInt
            ' only sees committed rows.
            If CInt(dgvCustomerTypes.Rows(e.RowIndex).Cells(PropName(Function() CustomerTypes(0).CustomerTypeId)).Value) = ddlDefaultCustomerType.SelectedValue Then
                With dgvCustomerTypes.DefaultCellStyle
                    If dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font Is Nothing OrElse Not dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font.Bold Then
                        Dim newFontBold As New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                        dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font = newFontBold
                    End If
                End With
            Else
                ' Resetting to regular is needed so a row that was the default loses its bold once
                ' another type is chosen.
                With dgvCustomerTypes.DefaultCellStyle
                    If dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font IsNot Nothing AndAlso dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font.Bold Then
                        Dim newFontDefault As New Font(.Font.FontFamily, .Font.Size, FontStyle.Regular)
                        dgvCustomerTypes.Rows(e.RowIndex).DefaultCellStyle.Font = newFontDefault
                    End If
                End With
            End If
        End If

    End Sub

    Private Sub dgvCustomerTypes_UserDeletingRow(sender As Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvCustomerTypes.UserDeletingRow

        ' The ID is read from the row being deleted.
        Dim TypeId As Integer = CInt(e.Row.Cells("CustomerTypeId").Value)

        'Stop any attempt to delete the default customer type
        If TypeId = ddlDefaultCustomerType.SelectedValue Then

            ' The rule checks come before the confirmation, so the user is never asked to confirm
            ' a delete that would then be refused.
            MessageBox.Show("You cannot delete the default Customer Type.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Cancelling leaves the row in the grid and in the bound data.
            e.Cancel = True
            Exit Sub

        End If


        'Stop any attmempt to delete a customer type if it is in use by any customer record(s)
        If IXTETOR.Customers.Types.Count(TypeId, Nothing) > 0 Then

            ' A type still referenced by customers cannot go, or those customer records would
            ' point at a missing type.
            MessageBox.Show("You cannot delete a Customer Type if it is being referenced by a customer record.",
                            "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub

        End If

        'Ask the user is they really want to delete this record
        If MessageBox.Show(("Are you sure you want to delete Customer Type" & " '") & e.Row.Cells("CustomerType").Value & "'?",
                           "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then
            ' Only a No cancels; Yes lets the grid remove the row.
            e.Cancel = True
            Exit Sub

        End If


    End Sub

#End Region

#Region " OrderStatuses Custom Code "

    ''' <summary>
    ''' Returns True for an ID held in OrderStatuses with its System flag set; such statuses are
    ''' shown in italics, made read-only and cannot be deleted.
    ''' </summary>
    Private Function IsSystemOrderStatus(StatusId As Integer) As Boolean

        ' With no entries loaded, every status counts as system, so none can be edited or deleted.
        If OrderStatuses.Count = 0 Then Return True

        Return OrderStatuses.Where(Function(o) o.OrderStatusId = StatusId AndAlso o.System).Select(Function(o) o).Any
    End Function

    ''' <summary>
    ''' Returns -1 when no statuses are loaded, and 0 when statuses exist but none has DefaultType
    ''' set, since FirstOrDefault of Integer gives 0.
    ''' </summary>
    Private Function InitialDefaultOrderStatusTypeId() As Integer

        If OrderStatuses.Count = 0 Then Return -1

        Return OrderStatuses.Where(Function(o) o.DefaultType = True).Select(Function(o) o.OrderStatusId).FirstOrDefault

    End Function

    ''' <summary>
    ''' Clears the row marker once an edit finishes, either after validation passed or after Esc
    ''' discarded it.
    ''' </summary>
    Private Sub dgvOrderStatuses_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOrderStatuses.CellEndEdit
        dgvOrderStatuses.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    Private Sub dgvOrderStatuses_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvOrderStatuses.CellValidating

        ' No checks run until the form has finished loading, so filling the grid raises no
        ' messages.
        If Not _Initialised Then Exit Sub

        Dim OrderStatuses As String = Nothing

        If dgvOrderStatuses.Columns(e.ColumnIndex).Name = "OrderStatusDataGridViewTextBoxColumn" Then

            'Always clear error text of current cell
            dgvOrderStatuses.Rows(e.RowIndex).ErrorText = ""

            ' The value is trimmed, so a status of only spaces counts as blank.
            If String.IsNullOrEmpty(e.FormattedValue.ToString.Trim) Then

                dgvOrderStatuses.Rows(e.RowIndex).ErrorText = "Status cannot be blank."
                MessageBox.Show("Status cannot be blank, please enter a status." & vbNewLine + vbNewLine +
                                "Or click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' Cancelling keeps focus in the cell until the status is valid or the edit is
                ' discarded with Esc.
                e.Cancel = True
                Exit Sub

            End If

            'Always clear error text of current cell
            dgvOrderStatuses.Rows(e.RowIndex).ErrorText = ""

            ' Uniqueness is case-insensitive: "Paid" clashes with "PAID". The row being edited is
            ' skipped so it cannot match itself, and the new-row placeholder is skipped.
            For Each row As DataGridViewRow In dgvOrderStatuses.Rows

                'If row to be tested, is not the current row, but is not empty and it isnt a new row then...
                If Not row.Index = e.RowIndex And Not row.IsNewRow Then

                    OrderStatuses &= row.Cells(1).Value.ToString.ToUpper & vbNewLine

                    'If row to be tested is the current row, but is not empty, but has already exists then
                    If row.Cells(1).Value.ToString.ToUpper = e.FormattedValue.ToString.ToUpper Then

                        'Mark the row and show the error message
                        dgvOrderStatuses.Rows(e.RowIndex).ErrorText = "Order Status must be unique."
                        MessageBox.Show("Order Status must be unique." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.",
                                        "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Exit Sub

                    End If

                End If

            Next row

        End If

    End Sub

    Private Sub dgvOrderStatuses_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvOrderStatuses.DataError

        'Stop anymore button clicks and keyboard events until messagebox has been sent and cleared
        e.Cancel = True

        'Stop the default message box from appearing
        e.ThrowException = False

        'Unless cell has already been marked while no exception has been raised then
        If Not (dgvOrderStatuses.Rows(e.RowIndex).ErrorText <> String.Empty And e.Exception Is Nothing) Then

            ' Cells(1) is the status text column, the same column the uniqueness check reads.
            If String.IsNullOrEmpty(dgvOrderStatuses.Rows(e.RowIndex).Cells(1).FormattedValue) And Not dgvOrderStatuses.Rows(e.RowIndex).IsNewRow Then

                'Mark the row and show the error message
                dgvOrderStatuses.Rows(e.RowIndex).ErrorText = "Order Status cannot be blank."
                MessageBox.Show("Order Status cannot be blank." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.",
                                "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True

            End If

        End If


    End Sub

    ''' <summary>
    ''' The default status is checked first, so a status that is both default and system is shown
    ''' bold, not italic.
    ''' </summary>
    Private Sub dgvOrderStatuses_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles dgvOrderStatuses.RowPostPaint

        'Highlight default row
        If dgvOrderStatuses.Rows(e.RowIndex).Cells("StatusIdDataGridViewTextBoxColumn").Value IsNot DBNull.Value AndAlso
        CInt(dgvOrderStatuses.Rows(e.RowIndex).Cells("StatusIdDataGridViewTextBoxColumn").Value) = ddlDefaultOrderStatus.SelectedValue Then

            If dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font Is Nothing OrElse Not dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font.Bold Then
                With dgvOrderTypes.DefaultCellStyle
                    Dim newFontBold As New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                    dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font = newFontBold
                End With
            End If

            ' The default status is read-only so its name cannot be changed in the grid.
            dgvOrderStatuses.Rows(e.RowIndex).ReadOnly = True

            'Use this code to italicise system order statuses
        ElseIf dgvOrderStatuses.Rows(e.RowIndex).Cells("StatusIdDataGridViewTextBoxColumn").Value IsNot DBNull.Value AndAlso
            IsSystemOrderStatus(CInt(dgvOrderStatuses.Rows(e.RowIndex).Cells("StatusIdDataGridViewTextBoxColumn").Value)) Then

            If dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font Is Nothing OrElse Not dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font.Italic Then
                With dgvOrderTypes.DefaultCellStyle
                    Dim newFontItalic As New Font(.Font.FontFamily, .Font.Size, FontStyle.Italic)
                    dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font = newFontItalic
                End With
            End If

            ' System statuses are read-only for the same reason they cannot be deleted.
            dgvOrderStatuses.Rows(e.RowIndex).ReadOnly = True

        Else

            ' Any other row returns to the inherited font and can be edited again.
            dgvOrderStatuses.Rows(e.RowIndex).Cells(1).Style.Font = Nothing
            dgvOrderStatuses.Rows(e.RowIndex).ReadOnly = False

        End If

    End Sub

    Private Sub dgvOrderStatuses_RowValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvOrderStatuses.RowValidating

        'Always clear error text of current cell
        dgvOrderStatuses.Rows(e.RowIndex).ErrorText = ""

        ' A row cannot be left until a Status Type is picked; the combo cell holds DBNull until
        ' one is chosen.
        If dgvOrderStatuses.Rows(e.RowIndex).Cells("ddlOrderStatusTypes").Value Is DBNull.Value Then

            dgvOrderStatuses.Rows(e.RowIndex).ErrorText = "Status Type must be selected"
            MessageBox.Show("Please select a Status Type." & vbNewLine + vbNewLine + "Or click Ok then press [Esc] to cancel changes.",
                            "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            ' Selecting the combo cell takes the user straight to the missing value.
            dgvOrderStatuses.Rows(e.RowIndex).Cells("ddlOrderStatusTypes").Selected = True

        End If



    End Sub

    Private Sub dgvOrderStatuses_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvOrderStatuses.UserDeletingRow

        ' Column 0 holds the status ID.
        Dim StatusId As Integer = CInt(e.Row.Cells(0).Value)

        'Stop any attempt to delete the default or system status
        If (StatusId = ddlDefaultOrderStatus.SelectedValue Or IsSystemOrderStatus(StatusId)) Then

            ' Default and system statuses are refused before the reference count is queried.
            MessageBox.Show(("You cannot delete 'default' or 'system' order statuses." & vbNewLine) + vbNewLine, "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub

        End If

        'Stop any attmempt to delete an order status if it is in use by any order(s)
        If IXTETOR.Orders.Statuses.ReferenceCount(StatusId, Nothing) > 0 Then

            ' A status still used by an order cannot go, or those orders would point at a missing
            ' status.
            MessageBox.Show("You cannot delete an order status if it is being referenced by an order.",
                            "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub

        End If

        'Ask the user is they really want to delete this record
        If MessageBox.Show(("Are you sure you want to delete" & " Order Status " & "'") & e.Row.Cells(1).Value & "'?",
                           "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then
            e.Cancel = True
            Exit Sub

        End If

    End Sub

#End Region

#Region " OrderTypes Custom Code "

    Private Sub dgvOrderTypes_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvOrderTypes.CellEndEdit
        dgvOrderTypes.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    Private Sub dgvOrderTypes_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvOrderTypes.CellValidating

        'Avoid processing this event until form has INITIALISED fully
        If Not _Initialised Then Exit Sub

        ' Only the description column is checked; the comparison is case-insensitive and skips the
        ' edited row and the new-row placeholder.
        If dgvOrderTypes.Columns(e.ColumnIndex).Name = "DescriptionDataGridViewTextBoxColumn2" Then

            'Always clear error text of current cell
            dgvOrderTypes.Rows(e.RowIndex).ErrorText = ""

            For Each row As DataGridViewRow In dgvOrderTypes.Rows

                'If row to be tested is not empty, is not the current row, is not a new row then
                If Not row.Index = e.RowIndex And Not row.IsNewRow Then

                    'And the value matches a value in another cell then

                    If row.Cells("DescriptionDataGridViewTextBoxColumn2").Value.ToString.ToUpper = e.FormattedValue.ToString.ToUpper Then

                        'Mark the row and show the error message
                        dgvOrderTypes.Rows(e.RowIndex).ErrorText = "Order Types must be unique."
                        MessageBox.Show("Order Types must be unique." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.", "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        e.Cancel = True
                        Exit Sub

                    End If

                End If

            Next row

        End If

    End Sub

    Private Sub dgvOrderTypes_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvOrderTypes.DataError

        'Stop anymore button clicks and keyboard events until messagebox has been sent and cleared
        e.Cancel = True

        'Stop the default message box from appearing
        e.ThrowException = False

        'Unless cell has already been marked while no exception has been raised then
        If Not (dgvOrderTypes.Rows(e.RowIndex).ErrorText <> String.Empty And e.Exception Is Nothing) Then

            'If cell value ISNOT valid AND the user is not attempting to make a new row then
            If String.IsNullOrEmpty(dgvOrderTypes.Rows(e.RowIndex).Cells("DescriptionDataGridViewTextBoxColumn2").FormattedValue) And Not dgvOrderTypes.Rows(e.RowIndex).IsNewRow Then

                'Mark the row and show the error message
                dgvOrderTypes.Rows(e.RowIndex).ErrorText = "Order Type cannot be blank."
                MessageBox.Show("Order Type cannot be blank." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.",
                                "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                e.Cancel = True

            End If

        End If


    End Sub

    ''' <summary>
    ''' Bolds the order type set in Config.Orders.ShopSaleTypeId, the one that cannot be deleted.
    ''' </summary>
    Private Sub dgvOrderTypes_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs)

        'Highlight EPOS Shop order type
        If CInt(dgvOrderTypes.Rows(e.RowIndex).Cells("OrderTypeIdDataGridViewTextBoxColumn").Value) = IXTETOR.Config.Orders.ShopSaleTypeId Then
            With dgvOrderTypes.DefaultCellStyle
                Dim newFontBold As New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                dgvOrderTypes.Rows(e.RowIndex).DefaultCellStyle.Font = newFontBold
            End With
        End If

    End Sub

    Private Sub dgvOrderTypes_UserDeletingRow(sender As Object, e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvOrderTypes.UserDeletingRow

        Dim TypeId As Integer = CInt(e.Row.Cells("OrderTypeIdDataGridViewTextBoxColumn").Value)

        'Stop any attempt to delete EPOS shop order type
        If TypeId = IXTETOR.Config.Orders.ShopSaleTypeId Then

            ' Only deletion is refused; the description of this type can still be edited.
            MessageBox.Show("You cannot delete the 'Shop' order type as it is used as the default for EPOS orders." & vbNewLine + vbNewLine +
                            "However you can change its description.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            e.Cancel = True
            Exit Sub

        End If

        'Stop any attmempt to delete an order type if it is in use by any order(s)
        If IXTETOR.Orders.Types.ReferenceCount(TypeId, Nothing) > 0 Then

            ' A type still used by an order cannot go, or those orders would point at a missing
            ' type.
            MessageBox.Show("You cannot delete an order type if it is being referenced by an order.",
                            "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub

        End If

        'Ask the user is they really want to delete this record
        If MessageBox.Show(("Are you sure you want to delete Order Type" & " '") & e.Row.Cells("DescriptionDataGridViewTextBoxColumn2").Value & "'?",
                           "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then
            e.Cancel = True
            Exit Sub

        End If


    End Sub

#End Region

#Region " PurchaseTypes Custom Code "

    ''' <summary>
    ''' EditedFormattedValue is the text in the editor, which is not yet committed to the cell
    ''' value.
    ''' </summary>
    Private Function ValidatePurchaseTypesCodeCell(RowIndex As Integer) As Boolean

        'Always clear error text of current cell
        dgvPurchaseTypes.Rows(RowIndex).ErrorText = ""

        Dim data As String = String.Empty

        data = CStr(dgvPurchaseTypes.Rows(RowIndex).Cells("PurchaseTypeCode").EditedFormattedValue)

        ' An empty code is allowed only on the new-row placeholder, so the user can leave that row
        ' without entering anything.
        If String.IsNullOrEmpty(data) And dgvPurchaseTypes.Rows(RowIndex).IsNewRow Then

            Return True

        ElseIf Not IsNumeric(data) Then

            dgvPurchaseTypes.Rows(RowIndex).ErrorText = "Purchase Type Code must be a number"
            MessageBox.Show("Purchase Type Code must be a number." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.",
                            "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        ElseIf CDbl(data) < 0 Then

            ' The test is below zero, so "0" passes; "-1.5" fails here before the decimal check.
            dgvPurchaseTypes.Rows(RowIndex).ErrorText = "Purchase Type Code must be a positive number"
            MessageBox.Show("Purchase Type Code must be a positive number." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.",
                            "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        ElseIf data.ToString.Contains(".") Then

            ' Only a "." is looked for; "12.0" fails here although it is numeric and not negative.
            dgvPurchaseTypes.Rows(RowIndex).ErrorText = "Purchase Type Code must be a whole number"
            MessageBox.Show("Purchase Type Code must be a whole number, with no decimal point." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.",
                            "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        ElseIf CDbl(data) > Int32.MaxValue Then

            ' Values above Int32.MaxValue are refused so the code fits an Integer; "3000000000"
            ' fails here.
            dgvPurchaseTypes.Rows(RowIndex).ErrorText = "Purchase Type Code must be less than " & Int32.MaxValue & "."
            MessageBox.Show("Purchase Type Code must be less than " & Int32.MaxValue & "." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.",
                            "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        Else

            Return True


        End If

    End Function

    ''' <summary>
    ''' A blank description is allowed only on the new-row placeholder; a committed row must have
    ''' one.
    ''' </summary>
    Private Function ValidatePurchaseTypesDescriptionCell(RowIndex As Integer) As Boolean

        'Always clear error text of current cell
        dgvPurchaseTypes.Rows(RowIndex).ErrorText = ""

        Dim data As String = String.Empty
        data = CStr(dgvPurchaseTypes.Rows(RowIndex).Cells("Description").EditedFormattedValue)

        ' An empty description on the new-row placeholder passes so the user can leave it.
        If String.IsNullOrEmpty(data) And dgvPurchaseTypes.Rows(RowIndex).IsNewRow Then
            Return True

        Else

            dgvPurchaseTypes.Rows(RowIndex).ErrorText = ""

            If String.IsNullOrEmpty(data) Then
                dgvPurchaseTypes.Rows(RowIndex).ErrorText = "Description cannot be blank."
                MessageBox.Show("Description cannot be blank." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.",
                                "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                Return True
            End If

        End If
    End Function

    Private Sub dgvPurchaseTypes_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvPurchaseTypes.CellEndEdit
        dgvPurchaseTypes.Rows(e.RowIndex).ErrorText = String.Empty
    End Sub

    ''' <summary>
    ''' The edited value is compared with both the Description and the PurchaseTypeCode of every
    ''' other committed row, whichever column is being edited, case-insensitively.
    ''' </summary>
    Private Sub dgvPurchaseTypes_CellValidating(sender As Object, e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvPurchaseTypes.CellValidating

        ' This uses its own flag, _InitPurchaseTypes, not _Initialised.
        If Not _InitPurchaseTypes Then Exit Sub

        For Each row As DataGridViewRow In dgvPurchaseTypes.Rows

            'If row to be tested is not the current row, but is not empty and it isnt a new row then...
            If Not row.Index = e.RowIndex And Not row.IsNewRow Then

                'If row to be tested is the current row, but is not empty, but has already exists then
                If row.Cells("Description").Value.ToString.ToUpper = e.FormattedValue.ToString.ToUpper Then

                    'Mark the row and show the error message
                    dgvPurchaseTypes.Rows(e.RowIndex).ErrorText = "Descriptions must be unique."
                    MessageBox.Show("Descriptions must be unique." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.",
                                    "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True
                    Exit Sub

                ElseIf row.Cells("PurchaseTypeCode").Value.ToString.ToUpper = e.FormattedValue.ToString.ToUpper Then

                    'Mark the row and show the error message
                    dgvPurchaseTypes.Rows(e.RowIndex).ErrorText = "Purchase Type Codes must be unique."
                    MessageBox.Show("Purchase Type Codes must be unique." & vbNewLine + vbNewLine + "Click Ok then press [Esc] to cancel changes.",
                                    "Data Entry Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    e.Cancel = True
                    Exit Sub

                End If

            End If

        Next row


    End Sub

    Private Sub dgvPurchaseTypes_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvPurchaseTypes.DataError

        'Stop anymore button clicks and keyboard events until messagebox has been sent and cleared
        e.Cancel = True

        'Stop the default message box from appearing
        e.ThrowException = False

        'Unless cell has already been marked while no exception has been raised then
        If Not (dgvPurchaseTypes.Rows(e.RowIndex).ErrorText <> String.Empty And e.Exception Is Nothing) Then

            ' The code is checked first and the description only if the code passes, so one
            ' DataError shows at most one message.
            If ValidatePurchaseTypesCodeCell(e.RowIndex) Then
                ValidatePurchaseTypesDescriptionCell(e.RowIndex)
            End If

        End If


    End Sub

    ''' <summary>
    ''' The helper check skips rows whose ID has no value yet, such as the new-row placeholder.
    ''' </summary>
    Private Sub dgvPurchaseTypes_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles dgvPurchaseTypes.RowPostPaint

        'Highlight default row (if not processing 'new' datagridview row)
        If Not IXTETOR.Helpers.IsDBNull(dgvPurchaseTypes.Rows(e.RowIndex).Cells("PurchaseTypeId").Value) AndAlso
            (dgvPurchaseTypes.Rows(e.RowIndex).Cells("PurchaseTypeId").Value = ddlPurchasesDefaultPurchaseTypeID.SelectedValue) Then

            ' Font family and size come from dgvOrderTypes' default cell style.
            If dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font Is Nothing OrElse Not dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font.Bold Then
                With dgvOrderTypes.DefaultCellStyle
                    Dim newFontBold As New Font(.Font.FontFamily, .Font.Size, FontStyle.Bold)
                    dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font = newFontBold
                End With
            End If

        Else

            ' Resetting to regular removes the bold from a row that is no longer the default.
            If dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font IsNot Nothing AndAlso dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font.Bold Then
                With dgvOrderTypes.DefaultCellStyle
                    Dim newFontDefault As New Font(.Font.FontFamily, .Font.Size, FontStyle.Regular)
                    dgvPurchaseTypes.Rows(e.RowIndex).DefaultCellStyle.Font = newFontDefault
                End With
            End If

        End If

    End Sub

    Private Sub dgvPurchaseTypes_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles dgvPurchaseTypes.UserDeletingRow


        ' Relies on an implicit conversion of the cell value to Integer.
        Dim PurchaseTypeId As Integer = e.Row.Cells("PurchaseTypeId").Value

        'Stop any attempt to delete the default Purchase Type.
        If PurchaseTypeId = ddlPurchasesDefaultPurchaseTypeID.SelectedValue Then

            MessageBox.Show("You cannot delete the default purchase type.", "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub

        End If


        'Stop any attmempt to delete a purchasetype if it is in use by any purchase(s)
        If IXTETOR.Purchases.Types.ReferenceCount(PurchaseTypeId, Nothing) > 0 Then

            ' A type still used by a purchase cannot go, or those purchases would point at a
            ' missing type.
            MessageBox.Show("You cannot delete a purchase type if it is being referenced by a purchase.",
                            "Delete Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            e.Cancel = True
            Exit Sub

        End If

        'Ask the user is they really want to delete this record
        If MessageBox.Show(("Are you sure you want to delete Purchase Type" & " '") & e.Row.Cells("Description").Value & "'?",
                           "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.No Then
            e.Cancel = True
            Exit Sub

        End If

    End Sub

#End Region

    ''' <summary>
    ''' Gives the display name for a margin column type; dmctUnknown and any unlisted value both
    ''' give "Unknown".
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
