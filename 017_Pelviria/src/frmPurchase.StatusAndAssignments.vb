' Backs the purchase form's tax override box, tab content icons, user assignment list, internal
' notes, status-change checks, payment-due dates, payment grid and product row refresh, writing
' results onto Purchase and grid rows. The _Initialised flag is cleared while the form changes
' controls itself, so the CheckedChanged, ItemChecked, status and date handlers ignore those
' changes. _OriginalPurchaseStatus and _OriginalPurchaseAssignments hold the loaded state that
' later changes are compared against. PurchaseHasChanged is set when a change must be saved.
' PopulatePurchaseAssignmentListView fills the assignment baseline that UpdatePurchaseAssignments
' compares against when it writes history.
Imports System.Runtime.InteropServices
Imports Pelviria.My.Resources
Imports IXTETOR.db
Imports IXTETOR.Purchases

Imports System.Globalization


Imports System.Drawing.Printing
Imports IXTETOR
Imports Pelviria.PaymentSense
Imports Pelviria.PaymentSense.Common
Imports Pelviria.PaymentSense.BeginTransaction


Partial Public Class frmPurchase
    Inherits System.Windows.Forms.Form

 

 

    ''' <summary>
    ''' Keeps Purchase.Tax in step with the VAT box after the form is shown. A user-entered value is
    ''' a green override, and an empty box removes the override. _OriginalTxtVatText holds the last
    ''' accepted text so bad input can be rolled back.
    ''' </summary>
    Private Sub txtVAT_TextChanged(sender As Object, e As EventArgs) Handles txtVAT.TextChanged

        If _FormShown Then

            If _UserChangedVAT = True Then

                'Global tax amount

                'Check if the tax has been cleared.
                If String.IsNullOrEmpty(txtVAT.Text) Then
                    ' Clearing the box ends the override: the flag resets, Tax becomes Nothing and
                    ' totals are recomputed without it.
                    _UserChangedVAT = False
                    Purchase.Tax = Nothing
                    txtVAT.ForeColor = Color.Black
                    UpdateTotals()
                Else

                    Try
                        ' NumberStyles.Any parses with the current culture, allowing signs, group
                        ' separators, currency symbols and parentheses. For example, "1,200.50"
                        ' gives 1200.5 where comma is the group separator, while "12a" fails and
                        ' the box is rolled back.
                        Decimal.Parse(txtVAT.Text, NumberStyles.Any)
                    Catch ex As Exception
                        ' Assigning Text raises this handler again with the restored value. The
                        ' caret is then moved to the end so typing continues after the text.
                        txtVAT.Text = _OriginalTxtVatText
                        txtVAT.SelectionStart = txtVAT.Text.Length
                        Exit Sub
                    End Try

                    Purchase.Tax = Decimal.Parse(txtVAT.Text, NumberStyles.Any)
                    txtVAT.ForeColor = Color.Green
                    UpdateTotals()

                End If


            Else
                ' If the text changed without the user flag, no override is kept and Tax is
                ' cleared, but totals are not recomputed on this path.
                Purchase.Tax = Nothing
                txtVAT.ForeColor = Color.Black

            End If

            ' Reached after every accepted change, including a clear, so the next bad entry rolls
            ' back to this text.
            _OriginalTxtVatText = txtVAT.Text

        End If

    End Sub

    ''' <summary>
    ''' This and the next two handlers give their tab page image 0 while the box holds text and
    ''' clear the image key when it is empty, so a tab shows at a glance whether it has content.
    ''' </summary>
    Private Sub txtNotesToSupplier_TextChanged(sender As Object, e As EventArgs) Handles txtNotesToSupplier.TextChanged
        If txtNotesToSupplier.Text <> String.Empty Then
            tpNotesToSupplier.ImageIndex = 0
        Else
            tpNotesToSupplier.ImageKey = ""
        End If
    End Sub

    Private Sub txtSerialNumbers_TextChanged(sender As Object, e As EventArgs) Handles txtSerialNumbers.TextChanged
        If txtSerialNumbers.Text <> String.Empty Then
            tpSerialNumbers.ImageIndex = 0
        Else
            tpSerialNumbers.ImageKey = ""
        End If
    End Sub


    Private Sub txtInternalNotes_TextChanged(sender As Object, e As EventArgs) Handles txtInternalNotes.TextChanged
        If txtInternalNotes.Text <> String.Empty Then
            tpInternalNotes.ImageIndex = 0
        Else
            tpInternalNotes.ImageKey = ""
        End If
    End Sub

    ''' <summary>
    ''' Lists every user returned by Users.List with the user id in Tag, then ticks the users
    ''' assigned to this purchase. _Initialised is False throughout, so the ticks are not treated as
    ''' user edits.
    ''' </summary>
    Private Sub PopulatePurchaseAssignmentListView()
        Me._Initialised = False

        'Populate the users list view
        Try
            Dim lvi As ListViewItem
            lvAssignUsers.Items.Clear()

            For Each User As IXTETOR.db.User In IXTETOR.Users.List(True, Nothing)
                lvi = New ListViewItem
                lvi.Text = User.UserName
                lvi.Tag = User.UserId
                lvi.UseItemStyleForSubItems = False
                lvAssignUsers.Items.Add(lvi)
            Next
            ' Sizes the single column to the longest user name.
            lvAssignUsers.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

        Catch ex As Exception
            ' A failure to list users is reported, but the second block still runs and finds no
            ' items to tick.
            MessageBox.Show(ex.Message)
        End Try


        'Now populate the assigned users that are actually assigned to this purchase :)
        Try
            Dim lvi As ListViewItem
            Dim purchaseAssignedUsers As List(Of IXTETOR.Purchases.Assignments.AssignedUser)
            purchaseAssignedUsers = IXTETOR.Purchases.Assignments.List(Me._PurchaseNo, Nothing)

            ' Returning here leaves _Initialised False.
            If purchaseAssignedUsers Is Nothing Then
                Exit Sub
            End If

            For Each assignment As IXTETOR.Purchases.Assignments.AssignedUser In purchaseAssignedUsers
                For Each lvi In lvAssignUsers.Items
                    ' Tag is compared with the assignment's user id. Each match becomes part of
                    ' _OriginalPurchaseAssignments, the baseline that UpdatePurchaseAssignments
                    ' uses to decide which history events to record.
                    If lvi.Tag = assignment.Userid Then
                        lvi.Checked = True
                        _OriginalPurchaseAssignments.Add(lvi.Tag)
                    End If
                Next
            Next

            ' Select-all is ticked only when every user is ticked. For example, 3 users with 2
            ' ticked gives False, and an empty list keeps True. Because _Initialised is still
            ' False, setting it does not change the items.
            Dim bAllAssigned As Boolean = True

            For Each lvi In lvAssignUsers.Items
                If lvi.Checked = False Then
                    bAllAssigned = False
                End If
            Next
            Me.cbSelectAllAssignedUsers.Checked = bAllAssigned

        Catch ex As Exception
            MessageBox.Show("Could not get purchase assignments" & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Me._Initialised = True

    End Sub

    ''' <summary>
    ''' Copies the select-all state to every item. _SelectAllChecked is True only while the loop
    ''' runs. Each item change raises ItemChecked, which then marks the assignments as changed.
    ''' </summary>
    Private Sub cbSelectAllAssignedUsers_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles cbSelectAllAssignedUsers.CheckedChanged
        If _Initialised = True Then
            _SelectAllChecked = True
            For Each lvi As ListViewItem In lvAssignUsers.Items
                lvi.Checked = cbSelectAllAssignedUsers.Checked
            Next
            _SelectAllChecked = False
        End If
    End Sub

    ''' <summary>
    ''' Only changes after PopulatePurchaseAssignmentListView has finished count as user edits.
    ''' </summary>
    Private Sub lvAssignUsers_ItemChecked(sender As System.Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvAssignUsers.ItemChecked
        If Me._Initialised = True Then
            Me._AssignedUsersChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Writes the ticked state of each user to the database and records a history event only when a
    ''' user enters or leaves _OriginalPurchaseAssignments. Example: with baseline {A}, ticking B
    ''' and unticking A logs "assigned purchase to B" and "unassigned A from purchase", and the
    ''' baseline becomes {B}.
    ''' </summary>
    Private Sub UpdatePurchaseAssignments()

        'Update the purchase assignments fromt he listview.
        Try
            For Each lvi As ListViewItem In lvAssignUsers.Items
                If lvi.Checked = True Then
                    'Assign.
                    If IXTETOR.Purchases.Assignments.IsAssigned(Me._PurchaseNo, lvi.Tag, Nothing) Then
                        ' An existing assignment is removed first, so Assign always runs on a user
                        ' who is not currently assigned.
                        IXTETOR.Purchases.Assignments.Unassign(Me._PurchaseNo, lvi.Tag, Nothing)
                    End If
                    IXTETOR.Purchases.Assignments.Assign(Me._PurchaseNo, lvi.Tag, Nothing)

                    ' The baseline is updated along with the history event, so saving again
                    ' without changes logs nothing more.
                    If Not _OriginalPurchaseAssignments.Contains(lvi.Tag) Then
                        _OriginalPurchaseAssignments.Add(lvi.Tag)
                        IXTETOR.History.JobAssignmentEvent(gCurrentUser.PelviriaUserId, gCurrentUser.PelviriaUsername & " assigned purchase to " & lvi.Text, Global.IXTETOR.History.HistoryEventType.htInformation, Me._PurchaseNo, Nothing)
                    End If
                Else
                    'Unassign
                    If IXTETOR.Purchases.Assignments.IsAssigned(Me._PurchaseNo, lvi.Tag, Nothing) Then
                        IXTETOR.Purchases.Assignments.Unassign(Me._PurchaseNo, lvi.Tag, Nothing)
                    End If

                    If _OriginalPurchaseAssignments.Contains(lvi.Tag) Then
                        _OriginalPurchaseAssignments.Remove(lvi.Tag)
                        IXTETOR.History.JobAssignmentEvent(gCurrentUser.PelviriaUserId, gCurrentUser.PelviriaUsername & " unassigned " & lvi.Text & " from purchase", Global.IXTETOR.History.HistoryEventType.htInformation, Me._PurchaseNo, Nothing)
                    End If
                End If
            Next

        Catch ex As Exception
            ' An exception stops the loop. Rows already processed keep their database changes and
            ' baseline updates.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub RefreshInternalNotes()
        Try
            ' Clearing first means the box stays empty if loading fails.
            Me.txtInternalNotes.Text = String.Empty
            Me.txtInternalNotes.Text = IXTETOR.Purchases.InternalNotes.Notes(Me._PurchaseNo, Nothing)
            ' Moving the caret to the end and scrolling shows the end of the notes text.
            Me.txtInternalNotes.SelectionStart = Me.txtInternalNotes.TextLength
            Me.txtInternalNotes.ScrollToCaret()

            ' The add-note panel is shown only when there are no notes yet.
            If Me.txtInternalNotes.Text.Length = 0 Then
                Me.pnAddInternalNote.Visible = True
            Else
                Me.pnAddInternalNote.Visible = False
            End If


        Catch ex As Exception
            MessageBox.Show("Could not load internal notes." & vbCrLf & vbCrLf & ex.Message, "Internal Notes Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    '---------------------------------------------------E-pos Payment controls-----------------------------------------------------
    '---------------------------------------------------E-pos Payment controls-----------------------------------------------------

    Private Sub dtDatePaid_ValueChanged(sender As Object, e As EventArgs) Handles dtDatePaid.ValueChanged
    End Sub


    ''' <summary>
    ''' Validates and applies a committed status choice. Received and On Order each have checks that
    ''' can roll the status back. Statuses other than those two get only the grid and received-date
    ''' steps, and leave _OriginalPurchaseStatus and PurchaseHasChanged unchanged. While
    ''' _Initialised is False the handler does nothing.
    ''' </summary>
    Private Sub cbxStatus_SelectionChangeCommitted1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxStatus.SelectionChangeCommitted

        Dim lCount As Integer

        ' Re-selecting the status already recorded in _OriginalPurchaseStatus is ignored.
        If _Initialised = True AndAlso cbxStatus.SelectedValue = _OriginalPurchaseStatus Then
            Exit Sub
        End If

        If _Initialised = True Then
            ' Item rows are locked for inactive or received statuses. When they are unlocked, the
            ' per-column read-only settings are applied again.
            Me.DataGrid1.ReadOnly = Me.IsPurchaseStatusInactive() Or Me.IsPurchaseStatusReceived()
            If Me.DataGrid1.ReadOnly = False Then
                Me.ReApplyReadOnlyColumns()
            End If

            'Unless the new status is 'Received', clear the date received from this purchase order.
            If (cbxStatus.SelectedValue <> IXTETOR.Config.SysDbPurchaseStatusReceived) Then
                ' Any status other than Received drops the date received.
                Purchase.DateReceived = Nothing
            End If

            'If the selected status is 'Received' we will show a message asking if all 
            If (cbxStatus.SelectedValue = IXTETOR.Config.SysDbPurchaseStatusReceived) Then
                'first, check if this user has permissions to receive a purchase.

                If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_RECEIVE_PURCHASE") = False Then
                    ' Without the permission, the status is set back on the Purchase and the
                    ' method returns before any item or date is touched.
                    MessageBox.Show("You don't have permission to set this purchase as 'Received'", "Receive Purchase", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                    If Me._OriginalPurchaseStatus <> IXTETOR.Config.SysDbPurchaseStatusReceived Then
                        Purchase.PurchaseStatusId = Me._OriginalPurchaseStatus
                    Else
                        Purchase.PurchaseStatusId = IXTETOR.Config.SysDbPurchaseStatusInProgress
                        Me.PurchaseHasChanged = True
                    End If
                    Exit Sub   'exit sub
                End If

                ' No supplier blocks receiving. A purchase number of 0 means it has not been saved
                ' yet, so that case gets the save message instead.
                If IsNothing(Me.Supplier) Then
                    If Me._PurchaseNo = 0 Then
                        MessageBox.Show("Please save your purchase before changing its status.", "Change Status to 'Received'", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        MessageBox.Show("No supplier has been selected." & vbCrLf & vbCrLf & _
                                        "Please select a supplier for this purchase before you change its status to 'Received'", "Change Status to 'Received'", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If

                    If Me._OriginalPurchaseStatus <> IXTETOR.Config.SysDbPurchaseStatusReceived Then
                        Purchase.PurchaseStatusId = Me._OriginalPurchaseStatus
                    Else
                        Purchase.PurchaseStatusId = IXTETOR.Config.SysDbPurchaseStatusInProgress
                        Me.PurchaseHasChanged = True
                    End If
                    Exit Sub   'exit sub
                End If

                'This purchase has a supplier
                'Does the user want to automatically check off all products?

                lCount = 0

                ' Counts rows that are not deleted and not yet received; a null Received value
                ' counts as not received. Deleted rows are skipped because reading their current
                ' values throws. Example: rows received, null, false and one deleted give 2.
                For Each dr As PurchaseDetailDataRow In Me.dtPurchaseDetails.Rows
                    If dr.RowState <> DataRowState.Deleted Then
                        If If(dr.Received, False) = False Then
                            lCount = lCount + 1
                        End If
                    End If
                Next

                'If any, ask the user if they want to automatically receive all items.
                If lCount > 0 Then
                    If MessageBox.Show("Not all items have been received yet. Would you like to set all items as 'Received' and change the purchase status to 'Received'?", _
                                       "Change Status to 'Received'", _
                                       MessageBoxButtons.YesNo, _
                                       MessageBoxIcon.Question) = DialogResult.No Then
                        ' Declining rolls the status back. The grid is unlocked again because the
                        ' earlier step locked it for the Received status.
                        If Me._OriginalPurchaseStatus <> IXTETOR.Config.SysDbPurchaseStatusReceived Then
                            Purchase.PurchaseStatusId = Me._OriginalPurchaseStatus
                            Me.DataGrid1.ReadOnly = False
                            Me.ReApplyReadOnlyColumns()
                        Else
                            Purchase.PurchaseStatusId = IXTETOR.Config.SysDbPurchaseStatusInProgress
                            Me.PurchaseHasChanged = True
                        End If

                        Exit Sub   'exit sub
                    Else
                        ' Accepting marks every remaining row received, so the saved details match
                        ' the new status.
                        For Each dr As PurchaseDetailDataRow In Me.dtPurchaseDetails.Rows
                            If dr.RowState <> DataRowState.Deleted Then
                                dr.Received = True
                            End If
                        Next
                    End If
                End If


                'If so, set them :)

                'The user definitely wants to change the purchase status to received!  
                'However, we should add a couple of 'fails safes here such as checking if we need
                'to update the date received
                If Me.dtDateReceived.Value = Nothing Then
                    Purchase.DateReceived = Now
                End If

                If Me.dtDateOrdered.Value = Nothing Then
                    Purchase.DateOrdered = Now
                End If

                ' Recording the new status as the baseline makes a later re-selection of Received
                ' exit at the top.
                Purchase.PurchaseStatusId = [Shared].Purchases.PurchaseStatus.Received

                'Finally, we should set the 'PurchaseHasChanged' flag to true so that the form will
                'save the updated status of this purchase as well as all Purchase Details too.
                Me.PurchaseHasChanged = True

                'Also record his new status so that it is compared later.
                Me._OriginalPurchaseStatus = CInt(cbxStatus.SelectedValue)

                'Finally, exit sub
                Exit Sub

            End If

            ' On Order needs a supplier, at least one item, a saved purchase and, if some SKUs
            ' have differing prices, the user's consent, checked in that order. The first failure
            ' reports and returns.
            If cbxStatus.SelectedValue = IXTETOR.Config.SysDbPurchaseStatusOnOrder Then
                'Check that this purchase has a supplier
                If Me.Supplier Is Nothing Then
                    MessageBox.Show("No supplier has been selected." & vbCrLf & vbCrLf & _
                                    "Please select a supplier for this purchase before you change its status to 'On Order'", "Change Status to 'On Order'", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                    ' This rollback goes through the combo's SelectedValue, while most other
                    ' rollbacks here set Purchase.PurchaseStatusId.
                    If Me._OriginalPurchaseStatus <> IXTETOR.Config.SysDbPurchaseStatusOnOrder Then
                        'and also set the status:
                        cbxStatus.SelectedValue = Me._OriginalPurchaseStatus
                    Else
                        Purchase.PurchaseStatusId = IXTETOR.Config.SysDbPurchaseStatusInProgress
                        Me.PurchaseHasChanged = True
                    End If
                    Exit Sub   'exit sub
                End If

                'Check that this purchase has at least 1 item in it.
                If Not (Me.dtPurchaseDetails Is Nothing) AndAlso Me.dtPurchaseDetails.Rows.Count = 0 Then
                    MessageBox.Show("No items have been added to this purchase." & vbCrLf & vbCrLf & _
                                    "Please add some items to this purchase before you change its status to 'On Order'", "Change Status to 'On Order'", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    If Me._OriginalPurchaseStatus <> IXTETOR.Config.SysDbPurchaseStatusOnOrder Then
                        Purchase.PurchaseStatusId = Me._OriginalPurchaseStatus
                    Else
                        Purchase.PurchaseStatusId = IXTETOR.Config.SysDbPurchaseStatusInProgress
                        Me.PurchaseHasChanged = True
                    End If
                    Exit Sub   'exit sub
                End If

                ' An unsaved purchase has number 0; the combo is put back and nothing else
                ' changes.
                If Me._PurchaseNo = 0 Then
                    MessageBox.Show("Please save the purchase order before changing the status", "Save to Continue", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    cbxStatus.SelectedValue = Me._OriginalPurchaseStatus
                    Exit Sub   'exit sub
                End If

                'Check for any product price issues
                If Me.PurchaseHasMispricedSkuDupes Then
                    If MessageBox.Show("There are products in this purchase that have the same Sku but their prices are different." & vbCrLf & vbCrLf & _
                                       "Click [Yes] to set this purchase to 'Ordered' anyway or [No] to cancel the status change.", _
                                       "Change Status to 'On Order'", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        'And also set the status:
                        If Me._OriginalPurchaseStatus <> IXTETOR.Config.SysDbPurchaseStatusOnOrder Then
                            Purchase.PurchaseStatusId = Me._OriginalPurchaseStatus
                        Else
                            Purchase.PurchaseStatusId = IXTETOR.Config.SysDbPurchaseStatusInProgress
                            Me.PurchaseHasChanged = True
                        End If
                        Exit Sub   'exit sub
                    End If
                End If

                'We have arrived this far, so it's ok to change the product cost prices to the price on
                'the purchase if the user wants to update all product cost prices.
                Me.HandleItemPriceChanges()

                'We're ok to change the status to 'Ordered' now :)
                Purchase.DateOrdered = Now
                ' Unlike the Received branch, the ordered date is always overwritten with the
                ' current time here.
                Purchase.PurchaseStatusId = [Shared].Purchases.PurchaseStatus.OnOrder

                'Finally, we should set the 'PurchaseHasChanged' flag to true so that the form will
                'save the updated status of this purchase as well as all Purchase Details too.
                Me.PurchaseHasChanged = True

                'Also record his new status so that it is compared later.
                Me._OriginalPurchaseStatus = CInt(cbxStatus.SelectedValue)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets the invoice date and the payment due date, which is the invoice date plus the selected
    ''' term's PaymentDays. For example, 30 days puts the due date 30 calendar days after the
    ''' invoice date, and 0 makes them equal. _Initialised is cleared during the update so other
    ''' guarded handlers ignore the changes.
    ''' </summary>
    Private Sub dtSupplierInvoiceDate_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtSupplierInvoiceDate.ValueChanged
        Dim iDays As Integer, dtPaymentDueDate As Date

        If Me._Initialised = True Then
            Me._Initialised = False
            ' IsDate is true for any date picker value, so the selected payment term decides
            ' whether anything is set. Unlike the terms handler, this one does not set
            ' PurchaseHasChanged.
            If IsDate(dtSupplierInvoiceDate.Value) AndAlso cbxPaymentTerms.SelectedItem IsNot Nothing Then
                'Add the days on the payment terms to the supplier invoice date
                '(making the payment terms  = due date).
                iDays = DirectCast(cbxPaymentTerms.SelectedItem, IXTETOR.db.PaymentTerm).PaymentDays
                dtPaymentDueDate = DateAdd(DateInterval.Day, iDays, CDate(dtSupplierInvoiceDate.Value))
                Purchase.DateInvoiced = CType(dtSupplierInvoiceDate.Value, Date?)
                Purchase.DatePaymentDue = dtPaymentDueDate
            End If
            Me._Initialised = True
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the due date when the term changes, using the same rule as the invoice date
    ''' handler, and also stores the term id and flags the purchase for saving.
    ''' </summary>
    Private Sub cbxPaymentTerms_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPaymentTerms.SelectedIndexChanged
        Dim iDays As Integer, dtPaymentDueDate As Date

        If Me._Initialised = True Then
            Me._Initialised = False

            If IsDate(dtSupplierInvoiceDate.Value) AndAlso cbxPaymentTerms.SelectedItem IsNot Nothing Then
                'Add the days on the payment terms to the supplier invoice date
                '(making the payment terms  = due date).
                iDays = DirectCast(cbxPaymentTerms.SelectedItem, IXTETOR.db.PaymentTerm).PaymentDays
                dtPaymentDueDate = DateAdd(DateInterval.Day, iDays, CDate(dtSupplierInvoiceDate.Value))
                Me.PurchaseHasChanged = True
                Purchase.PaymentTermsId = CType(cbxPaymentTerms.SelectedValue, Integer?)
                Purchase.DatePaymentDue = dtPaymentDueDate
            End If
            Me._Initialised = True
        End If
    End Sub

    ''' <summary>
    ''' The Delete key removes only the first selected payment after confirmation; any answer other
    ''' than No goes ahead. The history grid is then reloaded from the store.
    ''' </summary>
    Private Sub dgvPayments_KeyUp(sender As Object, e As KeyEventArgs) Handles dgvPayments.KeyUp

        If e.KeyCode = Windows.Forms.Keys.Delete Then
            If Me.dgvPayments.SelectedRows.Count > 0 Then
                If MessageBox.Show("Are you sure you want to delete the selected transaction?", "Confirm Delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
                    Payments.Delete(CInt(Me.dgvPayments.SelectedRows(0).Cells("PaymentId").Value))
                    Me.PopulatePaymentHistory()
                End If
            End If
        End If
    End Sub

    Private Sub dgvPayments_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles dgvPayments.UserDeletingRow

    End Sub

    Private Sub dgvPayments_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles dgvPayments.UserDeletedRow

    End Sub

    ''' <summary>
    ''' Opens the payment editor for the row of the first selected cell. Header clicks (row -1) are
    ''' ignored, and the history is reloaded only when the editor returns OK.
    ''' </summary>
    Private Sub dgvPayments_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvPayments.CellDoubleClick

        Dim iRow As Integer
        Dim _Frm As frmPaymentEdit

        Try

            If e.RowIndex = -1 Then Exit Sub
            iRow = CInt(dgvPayments.SelectedCells(0).RowIndex)
            _Frm = New frmPaymentEdit
            _Frm.PaymentId = CInt(Me.dgvPayments.Rows(iRow).Cells("PaymentId").Value)

            If _Frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PopulatePaymentHistory()
            End If

            _Frm.Dispose()

        Catch ex As Exception
            MessageBox.Show("Could not edit transaction - " & vbNewLine & ex.Message, "Edit Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    '----------------------------------end of pos payments

    Private Sub tsbProductSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbProductSearch.Click
        ' The picker runs with TradeMode off, and its chosen SKU is added through AddItemBySKU
        ' only when it closes with OK.
        Dim _Frm As frmOrderStockPicker
        _Frm = New frmOrderStockPicker()
        _Frm.TradeMode = False

        If _Frm.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Me.AddItemBySKU(_Frm.SKU)
        End If

        _Frm.Dispose()
    End Sub

    ''' <summary>
    ''' Opens the product editor for the selected item row, then refreshes that row from the saved
    ''' product. Rows with a null, DBNull or empty OurSku are ignored.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick

        'When a user double clicks on a row within the datagrid we may ask if they
        'want to edit the item!
        Dim ProductEditResults As frmStock.ProductEditFormResults
        Dim bReceived As Boolean
        Dim selectedSku As String

        Try
            If dtPurchaseDetails Is Nothing Then
                Exit Sub
            End If

            If dtPurchaseDetails.Rows.Count = 0 Then
                Exit Sub
            End If

            If DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("OurSku").Value Is DBNull.Value Then
                Exit Sub
            End If

            If DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("OurSku").Value Is Nothing Then
                Exit Sub
            End If

            If DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("OurSku").Value = String.Empty Then
                Exit Sub
            End If

            'Needed for product edit form (price at particular days etc.)
            bReceived = False
            ' The row's received state is passed to the editor as its last argument; a DBNull cell
            ' counts as not received.
            If DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("Received").Value IsNot DBNull.Value Then
                Dim chkCell As DataGridViewCheckBoxCell = DirectCast(DataGrid1.Rows(DataGrid1.SelectedCells(0).RowIndex).Cells("Received"), DataGridViewCheckBoxCell)
                bReceived = CBool(IIf(chkCell Is Nothing, False, chkCell.Value))
            End If

            'Stop highlighting multiple rows when accessing the edit form
            If Me.DataGrid1.SelectedCells.Count > 0 Then
                ' Selecting just that row keeps the grid from showing several highlighted rows
                ' while the editor is open.
                Me.DataGrid1.Rows(Me.DataGrid1.SelectedCells(0).RowIndex).Selected = True
            End If

            selectedSku = CStr(Me.DataGrid1.Rows(Me.DataGrid1.SelectedCells(0).RowIndex).Cells("OurSku").Value)

            ' OurSku is converted with CInt, so a non-numeric SKU throws and is reported by the
            ' catch below.
            frmStock.ShowProductEditForm(CInt(selectedSku), _
                                                              Globals.FormCreateReasons.fcrEdit, _
                                                              False, _
                                                              0, _
                                                              0, _
                                                              Me, _
                                                              True, _
                                                              bReceived)
            ' The editor saves the product itself; the row rereads it, cost price included.
            ProductEditResults = New frmStock.ProductEditFormResults With {.PriceChanged = True}

            If Not ProductEditResults Is Nothing Then
                ' Only PriceChanged is set on these results, so the price source depends on the
                ' default of ApplyChangesToThisOrderOnly.
                UpdateProductRow(CInt(selectedSku), CType(Me.DataGrid1.Rows(Me.DataGrid1.SelectedCells(0).RowIndex).DataBoundItem, DataRowView), ProductEditResults)
            End If

        Catch ex As Exception
            MessageBox.Show("Could not launch product editor." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes a row as if its price had changed, leaving ApplyChangesToThisOrderOnly at the
    ''' default from ProductEditFormResults.
    ''' </summary>
    Private Sub UpdateProductRow(SKU As Integer, ByRef RowToUpdate As DataRowView)

        Dim ProductEditResults As New frmStock.ProductEditFormResults

        ProductEditResults.PriceChanged = True
        UpdateProductRow(SKU, RowToUpdate, ProductEditResults)

    End Sub

    ''' <summary>
    ''' Updates a grid row from the product record. PriceEach changes only when PriceChanged is set:
    ''' from the results' CostPrice for an order-only change, or from the product's cost price
    ''' otherwise. Description is always refreshed, then line and purchase totals are recalculated.
    ''' </summary>
    Private Sub UpdateProductRow(SKU As Integer, ByRef RowToUpdate As DataRowView, ProductEditResults As frmStock.ProductEditFormResults)
        Dim AdjustPricesForSelf As Boolean
        Dim AdjustPricesForAll As Boolean

        Try
            AdjustPricesForSelf = False
            AdjustPricesForAll = False

            If ProductEditResults.PriceChanged = True Then
                If ProductEditResults.ApplyChangesToThisOrderOnly = True Then
                    AdjustPricesForSelf = True
                Else
                    AdjustPricesForAll = True
                End If
            End If

            ' Row edits are grouped between BeginEdit and EndEdit so the row commits once.
            RowToUpdate.BeginEdit()

            Dim _Product As IXTETOR.db.Product
            _Product = IXTETOR.Products.Product(SKU, Nothing)

            If AdjustPricesForAll = True Then
                'update grid cost price
                RowToUpdate.Item("PriceEach") = _Product.CostPrice
            End If
            'If the user just changed the price for this order, we won't adjust the product's
            'price values, just for this order!
            If AdjustPricesForSelf = True Then
                'update the grid cost price
                RowToUpdate.Item("PriceEach") = ProductEditResults.CostPrice
            End If

            RowToUpdate.Item("Description") = _Product.Description

            ' The supplier SKU is shown only when the product's supplier is this purchase's
            ' supplier. With no supplier on the purchase it stays empty.
            RowToUpdate.Item("SupplierSku") = String.Empty
            If Me.Purchase.SupplierId IsNot Nothing AndAlso _Product.SupplierId = Me.Purchase.SupplierId Then
                RowToUpdate.Item("SupplierSku") = _Product.SupplierStockCode
            End If

            RowToUpdate.EndEdit()

            ' Line totals are recalculated before the purchase totals that depend on them.
            UpdateAllProductTotals()

            UpdateTotals()

        Catch ex As Exception
            MessageBox.Show("Could not refresh product row." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Sub

    Private Sub DataGrid1_RowsRemoved(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs) _
                                  Handles DataGrid1.RowsRemoved
        ' Totals are recalculated whenever rows leave the grid.
        UpdateTotals()

    End Sub

    Private Sub PopulatePrintMenu()
        ' Builds the print drop-down under the "PurchaseDetails.Print" key, with each item's click
        ' handled by OnPrintMenuItemClick.
        PopulateMenu(Me.tsddbPrint, "PurchaseDetails.Print", AddressOf OnPrintMenuItemClick, Nothing)
    End Sub

End Class
