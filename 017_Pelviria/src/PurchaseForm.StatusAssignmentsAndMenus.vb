' Handles part of a purchase form: assigning users to the purchase, internal notes, status
' changes, cost price updates, payment terms, printing, loading tabs on demand, picking a supplier
' and cleaning up payment plans. The `_initialised` flag is shared by most handlers here. Code
' that changes controls itself sets it to False so that `ItemChecked`, select-all, status and
' payment-term handlers ignore those changes. A status change checks its rules, then moves the
' view model's state machine. Reaching On Order or Received can open a dialog for cost price
' updates, and confirming it posts a message-bus notification. `Update` is this form's message-bus
' callback and patches `_rowToUpdate` with the edited product.
Imports WindowsFormsIntegration
Imports Pelviria.Pro.WPF
Imports Pelviria.MessageBus
Imports Pelviria.Pro.WPF.Views
Imports Unity
Partial Public Class PurchaseForm
    Inherits Classes.DpiAwareForm
    Implements IMessageBusSubscriber

#Region "Purchase Assignments"


    ''' <summary>
    ''' Populate the assign users to purchase listview
    ''' </summary>
    Private Sub PopulatePurchaseAssignmentListView()

        ' Clearing `_initialised` makes the `ItemChecked` and select-all handlers ignore the
        ' checks made while loading, so loading does not flag the assignments as changed.
        _initialised = False

        'Add all active users to the assign users list
        Try
            lvAssignUsers.Items.Clear()
            ' Each user returned by `Users.List` becomes one row, with the user id in `Tag`; that
            ' id is later matched against assignment user ids and cast to `Integer` for the
            ' database calls.
            For Each user As IXTETOR.db.User In IXTETOR.Users.List(True, Nothing)
                Dim lvi = New ListViewItem
                lvi.Text = user.UserName
                lvi.Tag = user.UserId
                lvi.UseItemStyleForSubItems = False
                lvAssignUsers.Items.Add(lvi)
            Next
            ' Sizing column 0 to its content makes it as wide as the longest user name added
            ' above.
            lvAssignUsers.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            ' For each stored assignment, the matching row is checked and its id is recorded in
            ' `_originalPurchaseAssignments`, the baseline `UpdatePurchaseAssignments` uses to
            ' decide when to write history.
            Dim purchaseAssignments As List(Of IXTETOR.Purchases.Assignments.AssignedUser) = IXTETOR.Purchases.Assignments.List(Me.PurchaseNo, Nothing)
            If (purchaseAssignments Is Nothing) Then Exit Sub

            For Each purchaseAssignment In purchaseAssignments
                For Each user As ListViewItem In lvAssignUsers.Items
                    ' `Tag` holds the user id as `Object`, so this comparison is late-bound
                    ' against the assignment's user id.
                    If user.Tag = purchaseAssignment.Userid Then
                        user.Checked = True
                        Me._originalPurchaseAssignments.Add(user.Tag)
                    End If
                Next
            Next

            ' The select-all box ends up ticked only when every row is checked; with 3 of 4 users
            ' assigned it stays unticked, and because `_initialised` is still False its handler
            ' does not re-check the rows.
            Dim allUsersAssigned As Boolean = True
            For Each user As ListViewItem In lvAssignUsers.Items
                If Not user.Checked Then
                    allUsersAssigned = False
                End If
            Next

            cbSelectAllAssignedUsers.Checked = allUsersAssigned
        Catch ex As Exception
            MessageBox.Show("Could not get purchase assignments" + vbNewLine + vbNewLine + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' From here on, user clicks on the rows or the select-all box are handled again.
        _initialised = True

    End Sub

    ''' <summary>
    ''' Ticking or unticking select-all copies that state to every row, and each row change raises
    ''' `ItemChecked`, which sets `_assignedUsersChanged`.
    ''' </summary>
    Private Sub cbSelectAllAssignedUsers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbSelectAllAssignedUsers.CheckedChanged
        'Select all assigned users
        If Not _initialised Then Exit Sub
        For Each user As ListViewItem In lvAssignUsers.Items
            user.Checked = cbSelectAllAssignedUsers.Checked
        Next
    End Sub

    Private Sub lvAssignUsers_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lvAssignUsers.ItemChecked
        If Not _initialised Then Exit Sub
        ' Only changes made after loading reach this line, so the flag marks edits made by the
        ' user in the list.
        Me._assignedUsersChanged = True
    End Sub

    ''' <summary>
    ''' Writes every row back to the database: a checked user is unassigned if already present and
    ''' then assigned again, and an unchecked user is unassigned only if present. A history event is
    ''' logged only when the row differs from `_originalPurchaseAssignments`, which is then updated,
    ''' so a second call with the same ticks logs nothing.
    ''' </summary>
    Private Sub UpdatePurchaseAssignments()
        Try
            For Each user As ListViewItem In lvAssignUsers.Items
                If user.Checked Then 'User should be in the database
                    'Is he already or should I update the timestamp?
                    If IXTETOR.Purchases.Assignments.IsAssigned(PurchaseNo, CInt(user.Tag), Nothing) Then
                        IXTETOR.Purchases.Assignments.Unassign(PurchaseNo, CInt(user.Tag), Nothing)
                    End If
                    'Update is performed by deleting and re-inserting the assignment
                    IXTETOR.Purchases.Assignments.Assign(PurchaseNo, CInt(user.Tag), Nothing)
                    If Not _originalPurchaseAssignments.Contains(user.Tag) Then
                        _originalPurchaseAssignments.Add(user.Tag) 'So that subsequent calls to this method do not add duplicate events to the history
                        IXTETOR.History.JobAssignmentEvent(Globals.gCurrentUser.PelviriaUserId, Globals.gCurrentUser.PelviriaUsername + " assigned purchase to " + user.Text, Global.IXTETOR.History.HistoryEventType.htInformation, Me.PurchaseNo, Nothing)
                    End If
                Else 'Should not be assigned, but might be in the DB from before. If not in the database already, don't bother trying to delete it.
                    If IXTETOR.Purchases.Assignments.IsAssigned(PurchaseNo, CInt(user.Tag), Nothing) Then
                        IXTETOR.Purchases.Assignments.Unassign(PurchaseNo, CInt(user.Tag), Nothing)
                    End If
                    ' An unassign event is logged only for users who were assigned at load or at
                    ' an earlier call; removing the id stops a repeated call from logging it
                    ' again.
                    If _originalPurchaseAssignments.Contains(user.Tag) Then
                        _originalPurchaseAssignments.Remove(user.Tag)
                        IXTETOR.History.JobAssignmentEvent(Globals.gCurrentUser.PelviriaUserId, Globals.gCurrentUser.PelviriaUsername + " unassigned " + user.Text + " from purchase", Global.IXTETOR.History.HistoryEventType.htInformation, Me.PurchaseNo, Nothing)
                    End If
                End If
            Next
        Catch ex As Exception
            ' An exception ends the loop, so rows after the one that failed are not written during
            ' this call.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

#End Region

#Region "Internal Notes"

    ''' <summary>
    ''' Reloads the notes text from the database, then moves the caret to the end and scrolls to it
    ''' so the end of the text is visible.
    ''' </summary>
    Private Sub RefreshInternalNotes()
        Try
            txtInternalNotes.Text = String.Empty
            txtInternalNotes.Text = IXTETOR.Purchases.InternalNotes.Notes(PurchaseNo, Nothing)

            'scroll to bottom
            txtInternalNotes.SelectionStart = txtInternalNotes.TextLength
            txtInternalNotes.ScrollToCaret()

            'If notes are blank then give user option to add note.
            If txtInternalNotes.Text.Length = 0 Then
                pnAddInternalNote.Visible = True
            Else
                pnAddInternalNote.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show("Could not load internal notes." + vbNewLine + vbNewLine + ex.Message, "Internal Notes Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Payments"

    Private Sub ReApplyReadOnlyColumns()
    End Sub
    ''' <summary>
    ''' Purchase Status changed
    ''' </summary>
    ''' <remarks>
    ''' Fixing bug EAS-502
    ''' </remarks>
    Private Sub cbxStatus_SelectionChangeCommitted1(sender As Object, e As EventArgs) Handles cbxStatus.SelectionChangeCommitted
        ' The handler ignores selections while the form is loading; otherwise it enforces the
        ' rules for Received and On Order, undoes the selection when a rule fails, and finally
        ' moves the status state machine.
        If Not _initialised Then Exit Sub

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Handle change to 'Received'
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        If (cbxStatus.SelectedValue = [Shared].Purchases.PurchaseStatus.Received) Then

            ' Cannot advance purchase to 'Received' if user does not have appropriate permission
            ' to advance a purchase to 'Received' status.
            '
            If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_RECEIVE_PURCHASE") Then
                MessageBox.Show(
                    "You don't have permission to set this purchase as 'Received'", "Receive Purchase", MessageBoxButtons.OK,
                    MessageBoxIcon.Error)
                ' On refusal, a purchase that was not Received when last accepted gets that
                ' earlier status back; one that was already Received is set to In Progress and
                ' marked as changed.
                If (_originalPurchaseStatus <> [Shared].Purchases.PurchaseStatus.Received) Then
                    _purchase.PurchaseStatusId = _originalPurchaseStatus
                Else
                    _purchase.PurchaseStatusId = [Shared].Purchases.PurchaseStatus.InProgress
                    _purchaseHasChanged = True
                End If
                Exit Sub
            End If

            ' Cannot change to Received until supplier set
            '
            If _supplier Is Nothing Then
                ' A `PurchaseNo` of 0 gets a message asking to save first instead of the
                ' missing-supplier message.
                If (PurchaseNo = 0) Then
                    MessageBox.Show("Please save your purchase before changing its status.",
                        "Change Status to 'Received'", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    MessageBox.Show("No supplier has been selected." + vbNewLine + vbNewLine _
                          + "Please select a supplier for this purchase before you change its status to 'Received'",
                          "Change Status to 'Received'", MessageBoxButtons.OK,
                          MessageBoxIcon.Exclamation)
                End If
                If (_originalPurchaseStatus <> [Shared].Purchases.PurchaseStatus.Received) Then
                    _purchase.PurchaseStatusId = _originalPurchaseStatus
                Else
                    _purchase.PurchaseStatusId = [Shared].Purchases.PurchaseStatus.InProgress
                    _purchaseHasChanged = True
                End If
                Exit Sub
            End If

            ' On success, `_originalPurchaseStatus` becomes Received, so a later rejected change
            ' reverts to this status.
            _purchase.PurchaseStatusId = [Shared].Purchases.PurchaseStatus.Received
            _purchaseHasChanged = True
            _originalPurchaseStatus = cbxStatus.SelectedValue
        End If

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Handle change to 'Ordered'
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        If (cbxStatus.SelectedValue = [Shared].Purchases.PurchaseStatus.OnOrder) Then

            ' Cannot change to Ordered until supplier selected
            '
            If _supplier Is Nothing Then
                ' The On Order checks run in a fixed order: supplier, then at least one item, then
                ' a saved purchase, then the duplicate-SKU price prompt. The first one that fails
                ' shows its message and exits. In this branch the combo box itself is reset rather
                ' than the purchase's status field.
                MessageBox.Show("No supplier has been selected." + vbNewLine + vbNewLine + _
                                "Please select a supplier for this purchase before you change its status to 'On Order'", _
                                "Change Status to 'On Order'", MessageBoxButtons.OK, _
                                MessageBoxIcon.Warning)
                If (_originalPurchaseStatus <> IXTETOR.Config.SysDbPurchaseStatusOnOrder) Then
                    cbxStatus.SelectedValue = _originalPurchaseStatus
                Else
                    _purchase.PurchaseStatusId = IXTETOR.Config.SysDbPurchaseStatusInProgress
                    _purchaseHasChanged = True
                End If
                Exit Sub

                ' Cannot change to Ordered until we have items in the purchase
                '
            ElseIf (_purchaseDetailsProductsView.ViewModel.PurchaseDetails.Count = 0) Then
                ' The item count comes from the product view model's `PurchaseDetails`, so unsaved
                ' lines already on the grid count.
                MessageBox.Show("No items have been added to this purchase." + vbNewLine + vbNewLine + _
                       "Please add some items to this purchase before you change its status to 'On Order'", _
                       "Change Status to 'On Order'", MessageBoxButtons.OK, _
                       MessageBoxIcon.Warning)
                If (_originalPurchaseStatus <> IXTETOR.Config.SysDbPurchaseStatusOnOrder) Then
                    _purchase.PurchaseStatusId = _originalPurchaseStatus
                Else
                    _purchase.PurchaseStatusId = IXTETOR.Config.SysDbPurchaseStatusInProgress
                    _purchaseHasChanged = True
                End If
                Exit Sub

                ' Cannot change to Ordered until purchase saved.
                '
            ElseIf PurchaseNo = 0 Then
                MessageBox.Show("Please save the purchase order before changing the status", "Save to Continue", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' For an unsaved purchase only the combo box is put back; no status or changed
                ' flag is set.
                cbxStatus.SelectedValue = _originalPurchaseStatus
                Exit Sub

                ' Cannot change to Ordered until user confirms they do not mind that products
                ' on the order have same skus but different prices.
                '
            ElseIf (Me.PurchaseHasMispricedSkuDupes()) Then
                ' Answering Yes falls through to the On Order assignment below; No reverts the
                ' status as in the other branches.
                If (MessageBox.Show("There are products in this purchase that have the same Sku but their prices are different." & vbNewLine & vbNewLine & _
                               "Click [Yes] to set this purchase to 'Ordered' anyway or [No] to cancel the status change.", _
                               "Change Status to 'On Order'", _
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No) Then
                    If (_originalPurchaseStatus <> [Shared].Purchases.PurchaseStatus.OnOrder) Then
                        _purchase.PurchaseStatusId = _originalPurchaseStatus
                    Else
                        _purchase.PurchaseStatusId = [Shared].Purchases.PurchaseStatus.InProgress
                        _purchaseHasChanged = True
                    End If
                    Exit Sub
                End If
            End If

            ' As with Received, the accepted status becomes the new baseline for later reverts.
            _purchase.PurchaseStatusId = [Shared].Purchases.PurchaseStatus.OnOrder
            _purchaseHasChanged = True
            _originalPurchaseStatus = cbxStatus.SelectedValue

        End If

        ' Reached only when no rule failed above, or for any other status. The state machine moves
        ' to the status whose `Id` equals the selected value; `FirstOrDefault` passes `Nothing`
        ' when no status matches.
        Dim stateMachine As Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status.PurchaseStatusStateMachine = _purchaseDetailsProductsView.ViewModel.StatusStateMachine
        stateMachine.State = stateMachine.State.TransitionTo(
        stateMachine.Statuses.FirstOrDefault(
        Function(x) x.Id = cbxStatus.SelectedValue))

        ' Only the On Order and Received states prompt the user to update stored cost prices.
        If TypeOf stateMachine.State Is Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status.OnOrderPurchaseStatus Or
           TypeOf stateMachine.State Is Pro.WPF.ViewModels.Purchases.PurchaseDetails.Status.ReceivedPurchaseStatus Then
            HandleItemPriceChanges()
        End If

    End Sub

    ''' <summary>
    ''' Fills the price-change dataset first; with no rows the dialog is never shown. On OK a
    ''' `ProductModifiedMessage` is posted with no parameter. The form is disposed on both paths.
    ''' </summary>
    Private Sub HandleItemPriceChanges()
        Dim frm As New frmPurchaseUpdatePrices
        GetItemPriceChanges(frm.DsPriceChanges1)
        If frm.DsPriceChanges1.PriceChanges.Rows.Count = 0 Then
            frm.Dispose()
            Exit Sub
        End If
        If frm.ShowDialog() = DialogResult.OK Then
            _messageBus.PostNotification("ProductModifiedMessage", Nothing)
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' For each purchase line whose SKU is non-empty and names an existing product, compares the
    ''' product's stored cost price with the line's `PriceEach`. A row is added when the stored cost
    ''' is above zero and differs, with `Update` preset to True. For example, a stored cost of 4.50
    ''' and a line price of 5.00 give Old 4.50 and New 5.00, while a stored cost of 0 is skipped.
    ''' </summary>
    Private Sub GetItemPriceChanges(ByRef ds As dsPriceChanges)

        ' If the view, its view model or its detail list is `Nothing`, no rows are added.
        If _purchaseDetailsProductsView?.ViewModel?.PurchaseDetails IsNot Nothing Then
            For Each row In _purchaseDetailsProductsView?.ViewModel?.PurchaseDetails
                ' Each line has its own `Try`, so an error on one line shows its message and the
                ' loop goes on with the next line.
                Try
                    If String.IsNullOrEmpty(row.OurSku) Then
                        Continue For
                    End If
                    If Not IXTETOR.Products.Exists(row.OurSku) Then
                        Continue For
                    End If
                    Dim costPriceEach As Decimal = IXTETOR.Products.CostPrice(row.OurSku)
                    If costPriceEach > 0 AndAlso row.PriceEach <> costPriceEach Then
                        Dim r As dsPriceChanges.PriceChangesRow = ds.PriceChanges.NewRow()
                        r.Sku = row.OurSku
                        r.Description = row.Description
                        r.OldPrice = costPriceEach
                        r.NewPrice = row.PriceEach
                        r.Update = True
                        ds.PriceChanges.Rows.Add(r)
                    End If
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

            Next
        End If


    End Sub

    ''' <summary>
    ''' `_initialised` is cleared while the purchase is updated so that other guarded handlers
    ''' ignore changes raised meanwhile, and it is set back at the end.
    ''' </summary>
    Private Sub cbxPaymentTerms_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbxPaymentTerms.SelectedIndexChanged
        If Not _initialised Then Exit Sub
        _initialised = False

        If (IsDate(dtSupplierInvoiceDate.Value)) Then

            Dim days As Integer = CType(cbxPaymentTerms.SelectedItem, IXTETOR.db.PaymentTerm).PaymentDays
            ' The due date is the invoice date plus the term's `PaymentDays` in calendar days; a
            ' 30-day term gives a date 30 days after the invoice date, across month ends as
            ' needed.
            Dim datePaymentDue As DateTime = DateAdd(DateInterval.Day, days, dtSupplierInvoiceDate.Value)

            _purchaseHasChanged = True
            _purchase.PaymentTermsId = cbxPaymentTerms.SelectedValue
            _purchase.DatePaymentDue = datePaymentDue

        End If

        _initialised = True
    End Sub

#End Region

    ''' <summary>
    ''' Opens the stock picker with this form as owner and `TradeMode` False; only an OK result adds
    ''' the chosen SKU through `AddItemBySku`.
    ''' </summary>
    Private Sub tsbProductSearch_Click(sender As Object, e As EventArgs) Handles tsbProductSearch.Click
        Dim frm = New frmOrderStockPicker
        frm.TradeMode = False
        frm.Owner = Me
        If frm.ShowDialog() = DialogResult.OK Then
            AddItemBySku(frm.SKU)
        End If
        frm.Dispose()
    End Sub

#Region "Implement IMessageBusSubscriber"

    ''' <summary>
    ''' The message text is not read; `parm` is cast to the product price-change DTO, and
    ''' `_rowToUpdate` must already hold the grid row of the product being edited. Inactive or
    ''' received purchases are left unchanged after a warning.
    ''' </summary>
    Public Overloads Sub Update(message As String, parm As [Object]) Implements IMessageBusSubscriber.Update
        Try
            If IsPurchaseStatusInactive() Or IsPurchaseStatusReceived() Then
                System.Windows.MessageBox.Show("This purchase is inactive or received and any changes you made to the product have not been copied to the purchase." + vbNewLine + vbNewLine +
                           "If you want to edit this product as it appears on the purchase you will need to change the purchase to an active status such as 'In Progress' first.",
                           "Cannot Change Completed Purchase",
                           System.Windows.MessageBoxButton.OK,
                           System.Windows.MessageBoxImage.Warning)
                Exit Sub
            End If

            Dim vm As ViewModels.Products.ProductViewModel.ProductPriceChangeNotificationDto = parm

            ' When the price changed, the line takes either `vm.CostPrice` for this order only, or
            ' the product's new `CostPrice` when applied to all orders; when it did not change,
            ' `PriceEach` is left as it was.
            Dim applyChangesOnlyToThisOrder As Boolean = False
            Dim applyChangesToAllOrders As Boolean = False

            If (vm.PriceChanged = True) Then
                If vm.ApplyChangesToThisOrderOnly Then
                    applyChangesOnlyToThisOrder = True
                Else
                    applyChangesToAllOrders = True
                End If
            End If

            _rowToUpdate.BeginEdit()
            Dim product As IXTETOR.db.Product = vm.Product

            If applyChangesToAllOrders Then
                _rowToUpdate("PriceEach") = product.CostPrice
            End If

            If applyChangesOnlyToThisOrder Then
                _rowToUpdate("PriceEach") = vm.CostPrice
            End If

            _rowToUpdate("Description") = product.Description
            ' The supplier SKU is cleared first and filled in only when the product's supplier is
            ' the purchase's supplier, so a product from another supplier shows no supplier code.
            _rowToUpdate("SupplierSku") = String.Empty
            If _purchase.SupplierId.HasValue AndAlso product.SupplierId = _purchase.SupplierId Then
                _rowToUpdate("SupplierSku") = product.SupplierStockCode
            End If
            _rowToUpdate.EndEdit()
            ' Totals are recalculated after the row edit is ended, so they include the new price.
            UpdateTotals()
        Catch ex As Exception
            MessageBox.Show("Could not refresh product row." + vbNewLine + vbNewLine + ex.Message)
        End Try

    End Sub

#End Region


#Region "Print Methods"

    ''' <summary>
    ''' Recomputes the purchase totals after rows leave the grid.
    ''' </summary>
    Private Sub DataGrid1_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs)
        UpdateTotals()
    End Sub

    ''' <summary>
    ''' Builds the print items from the `PurchaseDetails.Print` menu key; the click handler below
    ''' reads each item's `Tag` as a `DataRow` holding the report ids.
    ''' </summary>
    Private Sub PopulatePrintMenu()
        PopulateMenu(tsddbPrint, "PurchaseDetails.Print", AddressOf OnPrintMenuItemClick, Nothing)
    End Sub

    Private Sub OnPrintMenuItemClick(sender As Object, e As EventArgs)
        ' Printing is blocked while `DataChanged` reports edits that have not been applied.
        If DataChanged() Then
            MessageBox.Show("You have made changes to this purchase." + vbNewLine + vbNewLine + _
                            "Please apply your changes before printing", "Apply Changes", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Try
            Dim dataRow As DataRow = CType(sender, ToolStripMenuItem).Tag
            Dim ids As New List(Of Integer)
            ' The report type picks the ids passed on: a purchase order form uses this purchase
            ' number, a Purchase report uses the supplier id, and any other type throws. The
            ' exception is caught below and shown in full.
            Select Case CInt(dataRow("ReportTypeId"))
                Case IXTETOR.Paperwork.ReportTypes.PurchaseOrderForm
                    'Purchase Order Forms can be printed for one purchase only
                    ids.Add(Me.PurchaseNo)
                Case IXTETOR.Paperwork.ReportTypes.Purchase
                    ids.Add(_supplier.SupplierId)
                Case Else
                    Throw New Exception("OnPrintMenuItemClick() has not been coded to work with report type " & dataRow("ReportTypeId") & ".")
            End Select
            ReportMenuHandler.HandlePrintRequest(dataRow, ids, dataRow("ReportId"), Nothing, DocumentForm)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

#End Region


    ''' <summary>
    ''' Purchase form tabchanged
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Chooses the initialiser for the newly selected tab only while that tab's flag is still
        ' False; other tabs, or tabs already set up, leave `initialiser` as `Nothing`.
        If Not _initialised Then Exit Sub

        Dim initialiser As TabInitialiser = Nothing

        If TabControl1.SelectedTab Is tpSchedule Then
            If Not _scheduleTabInitialised Then
                initialiser = AddressOf InitTaskScheduler
            End If
        ElseIf TabControl1.SelectedTab Is tpInternalNotes Then
            If Not _internalNotesInitialised Then
                initialiser = AddressOf InitaliseInternalNotes
            End If
        ElseIf TabControl1.SelectedTab Is tpAssignUsers Then
            If Not _jobAssignmentsTabInitialised Then
                initialiser = AddressOf PopulatePurchaseAssignmentListView
            End If
        ElseIf TabControl1.SelectedTab Is tpPayment Then
            If Not _paymentTabInitialised Then
                initialiser = AddressOf InitalisePaymentHistory
            End If
        ElseIf TabControl1.SelectedTab Is tpDocuments Then
            If Not _dmsTabInitialised Then
                initialiser = AddressOf InitialiseDms
            End If
        End If

        ' Exiting inside the `Try` still runs the `Finally` block, so the cursor is always reset.
        Try
            If initialiser Is Nothing Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            initialiser.Invoke()
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub


    Private Sub tsddbPrint_DropDownOpening(sender As Object, e As EventArgs) Handles tsddbPrint.DropDownOpening
        Try
            ' The drop-down is filled only on its first opening; after that, items already present
            ' are reused.
            If tsddbPrint.DropDownItems.Count > 0 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            'Ensure that the form is ready, so that reports can be attached
            InitialiseDms()
            'Add menu
            PopulatePrintMenu()
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#Region "Supplier Picker"

    Private Sub tsbSupplierPicker_Click(sender As Object, e As EventArgs) Handles tsbSupplierPicker.Click
        ShowSupplierPicker()
    End Sub

    Private Sub ShowSupplierPicker()

        ' Important to set focus to some other field
        ' otherwise when we return to this form the Comments field
        ' still has focus from beforer and we end up typing in
        ' another way into the notes.
        '
        txtComments.Focus()
        txtSupplierRef.Focus()
        txtComments.Focus()

        ' Resolves the view factory from the container and casts it to the concrete `ViewFactory`
        ' to create the picker; a confirmed pick reloads the supplier by its id.
        Dim supplierPicker As Pro.WPF.Views.Suppliers.SupplierPickerView = CType(Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.Views.ViewFactory.IViewFactory)(), Pro.WPF.Views.ViewFactory.ViewFactory).CreateSupplierPickerView()

        If supplierPicker.ShowDialog Then
            RefreshSupplier(supplierPicker.SupplierPickerViewModel.SupplierId)
        End If
    End Sub

#End Region

#Region "Payment Plans"




    ''' <summary>
    ''' Runs only when a plan is marked for deletion and not committed. It deletes each of the
    ''' plan's instalments before the plan itself, then resets the id to 0 so a repeated call does
    ''' nothing.
    ''' </summary>
    Private Sub DeletePaymentPlanIfPendingDeletion()
        If PaymentPlanIdToBeDeleted <> 0 AndAlso Not PaymentPlanIdCommitted Then
            Dim instalments As IXTETOR.DAL.IInstalments = Pro.WPF.IoC.Container.Resolve(Of IXTETOR.DAL.IInstalments)()
            For Each instalment As IXTETOR.db.Instalment In instalments.Get(PaymentPlanIdToBeDeleted)
                instalments.Delete(instalment)
            Next
            Pro.WPF.IoC.Container.Resolve(Of IXTETOR.DAL.Interfaces.IPaymentPlans)().Delete(PaymentPlanIdToBeDeleted)
            PaymentPlanIdToBeDeleted = 0
        End If
    End Sub

    Private Sub DeletePaymentPlanIfUserCancelledBeforeSavingOrder()
        ' Same cleanup as above, but it also requires `PaymentPlanCreated`, so a plan that was not
        ' created here is kept.
        If PaymentPlanIdToBeDeleted <> 0 AndAlso Not PaymentPlanIdCommitted AndAlso PaymentPlanCreated Then
            Dim instalments As IXTETOR.DAL.IInstalments = Pro.WPF.IoC.Container.Resolve(Of IXTETOR.DAL.IInstalments)()
            For Each instalment As IXTETOR.db.Instalment In instalments.Get(PaymentPlanIdToBeDeleted)
                instalments.Delete(instalment)
            Next
            Pro.WPF.IoC.Container.Resolve(Of IXTETOR.DAL.Interfaces.IPaymentPlans)().Delete(PaymentPlanIdToBeDeleted)
            PaymentPlanIdToBeDeleted = 0
        End If
    End Sub

    ''' <summary>
    ''' Relabels the invoice and paid controls as all invoiced and all paid, and locks them.
    ''' </summary>
    Private Sub DisableInvoicedAndPaidControls()
        lblInvoiceDate.Text = "All invoiced"
        cbPaid.Text = "All paid"
        txtSupplierInvoiceNo.Enabled = False
        dtSupplierInvoiceDate.Enabled = False
        cbPaid.Enabled = False
        dtDatePaid.Enabled = False
    End Sub

    ''' <summary>
    ''' Restores the normal labels and unlocks the paid box and paid date; the invoice number and
    ''' invoice date stay disabled in both this state and the one above.
    ''' </summary>
    Private Sub EnableInvoicedAndPaidControls()
        lblInvoiceDate.Text = "Supplier Invoice Date"
        cbPaid.Text = "Paid"
        txtSupplierInvoiceNo.Enabled = False
        dtSupplierInvoiceDate.Enabled = False
        cbPaid.Enabled = True
        dtDatePaid.Enabled = True
    End Sub

    ''' <summary>
    ''' The toolbar button and the payment plans button both open the same payment plan flow.
    ''' </summary>
    Private Sub tsbPaymentPlan_Click(sender As Object, e As EventArgs) Handles tsbPaymentPlan.Click
        DoPaymentPlan()
    End Sub

    Private Sub PaymentPlansButton_Click(sender As Object, e As EventArgs) Handles PaymentPlansButton.Click
        DoPaymentPlan()
    End Sub

#End Region

End Class

#Region "Product Picker"

#End Region
