' Handles the order form's toolbar buttons, status and payment controls, and the save path that
' writes the order, its detail rows, hours and job assignments through IXTETOR. SaveOrderChanges
' runs a fixed sequence: it saves the header, removes allocations, writes detail rows (committing
' allocations only in automatic stock mode), clears stock-change history, checks payments, saves
' hours and assignments, and finally resets the change flags. The status combo handler checks each
' transition against the status held in _OriginalOrderStatus. Every rejection restores the combo,
' the grid's read-only state and the trade-sale checkbox to the values captured when the handler
' started. Most handlers test _Initialised, so changes made while the form loads raise no prompts
' and cause no repricing.
Imports Pelviria.Pro.WPF.Dialogues.OrdersAndQuotes
Imports PelviriaPro = Pelviria.Pro.WPF

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This only warns and keeps the chosen date. Because it compares against Now.Date (midnight
    ''' today), any time today is not treated as past.
    ''' </summary>
    Private Sub dtDate_CloseUp(sender As Object, e As System.EventArgs) Handles dtDate.CloseUp

        If dtDate.Value < Now.Date Then
            MessageBox.Show("The scheduled date occurs in the past!", "Date Warning", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If

    End Sub

    ''' <summary>
    ''' Only a FormatException produces a message. Other data error types reach this handler and get
    ''' no message here.
    ''' </summary>
    Private Sub DataGridView1_DataError(sender As Object, e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvJobHours.DataError
        If TypeOf (e.Exception) Is System.FormatException Then
            MessageBox.Show("Date/Time value not recognised. Correct format is dd/mm/yy hh:mm", "Format Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End If
    End Sub

    ''' <summary>
    ''' The header is saved first so that a new order has its OrderNo before detail rows and hours
    ''' are written under that number. Every path through this code returns True, and exceptions
    ''' from the calls propagate to the caller.
    ''' </summary>
    Private Function SaveOrderChanges(dsr As DataSaveReasons) As Boolean

        ' The notes text is copied onto Order before the header save, so it is included whenever
        ' the header is updated or added below.
        If _InternalNotesChanged Then Order.PrivateComments = txtInternalNotes.Text

        If OrderHasChanges Then

            ' An edit updates the order in its existing context. A new order gets a fresh tracking
            ' context, and Add returns the new number, which is pushed into ProductsViewModel. The
            ' form then switches to edit mode so the next save updates the order instead of adding
            ' a second one.
            If FormCreateReason = Globals.FormCreateReasons.fcrEdit Then
                IXTETOR.Orders.Update(Order, OrderContext)
            Else
                OrderContext = IXTETOR.RenvaTraConnector.ContextWithTracking()
                OrderNo = IXTETOR.Orders.Add(Order, OrderContext)
                ProductsViewModel.OrderNo = OrderNo
                FormCreateReason = Globals.FormCreateReasons.fcrEdit
            End If

            ' The caption is refreshed so a newly added order shows its assigned number.
            Me.Text = "Edit Order No. " & OrderNo
        End If

        ' This runs on every save, whether or not detail rows changed, and always before the
        ' detail rows are written.
        DeleteAllocations()

        ' Or evaluates both operands, so HasChanges is always called. A pending allocation change
        ' alone is enough to rewrite the detail rows.
        If IXTETOR.Orders.OrderDetails.HasChanges(dtOrderDetails) Or _AllocationsChanged Then

            IXTETOR.Orders.OrderDetails.Update(dtOrderDetails, OrderNo)

            ' Allocations are committed only in automatic stock control mode. In other modes the
            ' detail rows are saved without this step.
            If StockControlMode = IXTETOR.Config.Products.StockControlModes.scmAutomatic Then
                CommitAllocations()
            End If

            UpdateTotals()

        End If

        ' This runs after the allocation commit, so the history is cleared only once the details
        ' and allocations have been written.
        ClearStockLevelChangeHistory()

        HandleChangesAffectingPayments()
        UpdateOrderHours()

        UpdateJobAssignments()

        ' The flags are reset only at the end. If any earlier call throws, they stay set and the
        ' next save tries these parts again.
        _AssignedUsersChanged = False
        _InternalNotesChanged = False

        Return True

    End Function

    ''' <summary>
    ''' JobHours is reloaded from the store after the update so the cached list matches what was
    ''' saved. When the table has no changes, nothing is written or reloaded.
    ''' </summary>
    Private Sub UpdateOrderHours()

        If IXTETOR.Orders.Hours.HasChanges(dtJobHours) Then
            IXTETOR.Orders.Hours.Update(dtJobHours, OrderNo)
            JobHours = IXTETOR.Orders.Hours.List(OrderNo)
        End If

    End Sub

    ''' <summary>
    ''' The user is asked about cashbook payments only when the order was originally paid and is now
    ''' not paid. A Nothing value for Paid counts as False through GetValueOrDefault. Count and
    ''' Delete receive the same second argument.
    ''' </summary>
    Private Sub HandleChangesAffectingPayments()

        Try

            Dim PaymentCount As Integer = IXTETOR.Payments.Count(_OrderNo, 1)

            If PaymentCount = 0 Then Exit Sub

            ' Example: a count of 3 builds "There are 3 payments in the cashbook…", and a count of
            ' 1 builds "There is 1 payment in…".
            Dim PaymentsText As String = IIf(PaymentCount = 1, " is 1 payment ", " are " & PaymentCount & " payments ")

            If Order.Paid.GetValueOrDefault() = False And _OriginalPaidStatus = True Then

                Dim msg As String = "You have unmarked this order as paid." & vbCrLf & vbCrLf & "There" & _
                                    PaymentsText & "in the cashbook related to this order. Would you like to delete the payments for this order from the cashbook?"

                If MessageBox.Show(msg, "Delete Payments?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                    IXTETOR.Payments.Delete(_OrderNo, 1)

                    ' The finance form is refreshed only if it was created and has not been closed
                    ' and disposed.
                    If Not FinanceForm Is Nothing Then
                        If Not FinanceForm.IsDisposed Then FinanceForm.LoadPayments()
                    End If

                End If

            End If

        Catch ex As Exception
            ' Errors are shown and swallowed here, so SaveOrderChanges carries on with hours and
            ' assignments.
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' A completed saved order blocks the change. The picker is modal, and the chosen customer is
    ''' loaded and applied to the order through PrimeOrderForCustomer.
    ''' </summary>
    Private Sub ShowCustomerPicker()
        Try

            ' Moving focus to txtSKU and back makes txtComments raise its focus-leave events, so
            ' handlers tied to leaving the box run before the picker opens.
            If txtComments.Focused Then
                txtSKU.Focus()
                txtComments.Focus()
            End If

            ' Only saved orders (OrderNo above zero) are checked against the complete status. A
            ' customer change is blocked until the status is moved back to an active one.
            If OrderNo > 0 And IXTETOR.Orders.Statuses.IsComplete(Order.StatusId.Value) Then
                MessageBox.Show("You cannot change the customer on a completed order." & vbCrLf & vbCrLf & "Change the order to an active order status first.", "Cannot Change Customer", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If

            Dim customerPickerForm As New Pro.WPF.Views.Customers.CustomerPicker
            customerPickerForm.ShowDialog()

            ' The WPF dialog's DialogResult is a nullable Boolean. Both Nothing (window closed)
            ' and False mean no selection, and the order is left unchanged.
            If customerPickerForm.DialogResult Is Nothing OrElse Not customerPickerForm.DialogResult.Value Then Exit Sub

            Dim selectedCustomerNo As Integer = customerPickerForm.CustomerNo

            OrderCustomer = IXTETOR.Customers.ActiveCustomer(selectedCustomerNo)

            PrimeOrderForCustomer(OrderCustomer)

            Exit Sub

        Catch ex As Exception
            Windows.Forms.MessageBox.Show(ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub tsbViewCustomers_Click(sender As Object, e As EventArgs) Handles tsbViewCustomers.Click

        ShowCustomerPicker()

    End Sub

    Private Sub tsbAddInternalNote_Click(sender As Object, e As EventArgs) Handles tsbAddInternalNote.Click

        AddInternalNote()

    End Sub

    Private Sub tsbViewCustomer_Click(sender As Object, e As EventArgs) Handles tsbViewCustomer.Click
        ' A _CustomerId of 0 means no customer is set. The next check treats -1 as the shop sale
        ' customer, which cannot be edited.
        If _CustomerId = 0 Then

            MessageBox.Show("No customer has been selected for this order", "No Customer Specified", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Exit Sub

        End If

        If _CustomerId = -1 Then

            MessageBox.Show("The Shop Sale customer is not editable." & vbCrLf & vbCrLf & _
                                "Drag and drop a customer onto the customer panel to be able to edit the customer for this order.", "Shop Sale Customer", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Exit Sub

        End If

        Dim frmCusts = New Customers.CustomerDetailsForm()

        frmCusts.CustomerId = _CustomerId
        frmCusts.reason = FormCreateReasons.fcrEdit

        ' The result is read before Dispose. Any result other than Cancel, not only OK, refreshes
        ' the customer details shown on the order.
        Dim d = frmCusts.ShowDialog()
        frmCusts.Dispose()

        If d <> Windows.Forms.DialogResult.Cancel Then

            UpdateCustomerDetails()

        End If

    End Sub

    ''' <summary>
    ''' A single stock form is reused. It is recreated with the same MDI parent when it has never
    ''' been made or has been closed and disposed, then shown and brought forward.
    ''' </summary>
    Private Sub tsbViewStock_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbViewStock.Click

        If StockForm Is Nothing Then

            StockForm = New frmStock()
            StockForm.MdiParent = Me.MdiParent

        ElseIf StockForm.IsDisposed Then

            StockForm = New frmStock()
            StockForm.MdiParent = Me.MdiParent

        End If

        StockForm.Show()
        StockForm.BringToFront()

    End Sub

    Private Sub tsbEditLineItemComments_Click(ByVal sender As Object,
                                              ByVal e As System.EventArgs) Handles tsbEditLineItemComments.Click

        Try

            EnterComments(Me, Nothing)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub tsbPriceCalculator_Click(ByVal sender As Object,
                                         ByVal e As EventArgs) Handles tsbPriceCalculator.Click

        ' The calculator is modal and is disposed right after it closes. Nothing from it is read
        ' back.
        Dim calc = New frmCalcVAT

        calc.ShowDialog()

        calc.Dispose()

    End Sub

    Private Sub tsbShowProfit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbShowProfit.Click

        ' The toolbar button's checked state is passed straight to ProfitVisible.
        If tsbShowProfit.Checked = True Then

            ProfitVisible(True)

        Else

            ProfitVisible(False)

        End If

    End Sub

    ''' <summary>
    ''' The hard-hat image follows the checkbox even during loading. Messages and repricing run only
    ''' after _Initialised is set, so loading a saved trade order keeps its stored prices.
    ''' </summary>
    Private Sub cbTradeSale_CheckedChanged(sender As Object, e As EventArgs) Handles cbTradeSale.CheckedChanged

        imgHardHat.Visible = cbTradeSale.Checked

        If _Initialised = False Then
            Exit Sub
        ElseIf cbTradeSale.Checked = True Then
            MessageBox.Show("You have changed this order to a trade sale, the products in this order will be sold at your trade price.",
                            "Change Order to use Trade Prices", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Every non-deleted row is repriced at the trade price excluding tax for its
            ' StockCode. Deleted rows are skipped because reading a deleted DataRow's fields
            ' throws.
            For Each drItm As DataRow In dtOrderDetails.Rows
                If drItm.RowState <> DataRowState.Deleted Then
                    drItm("UnitPrice") = IXTETOR.Products.TradePriceExTax(CInt(drItm("StockCode")))
                End If
            Next
        Else
            MessageBox.Show("This order is no longer a trade sale, the products in this order will be sold at your retail price.",
                            "Change Order to use Retail Prices", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            For Each drItm As DataRow In dtOrderDetails.Rows
                If drItm.RowState <> DataRowState.Deleted Then
                    drItm("UnitPrice") = IXTETOR.Products.RetailPriceExTax(CInt(drItm("StockCode")))
                End If
            Next
        End If

        ' Totals are recomputed after either repricing loop, so the order summary matches the new
        ' unit prices.
        UpdateTotals()
        SetOrderElementsToTradePrice()

    End Sub

    ''' <summary>
    ''' These columns must stay uneditable whenever the grid as a whole is editable. Each Contains
    ''' check lets the list pass over columns the current grid layout does not have.
    ''' </summary>
    Private Sub ReApplyReadOnlyColumns()

        If DataGrid1.Columns.Contains("StockCode") Then DataGrid1.Columns("StockCode").ReadOnly = True
        If DataGrid1.Columns.Contains("Manufacturer") Then DataGrid1.Columns("Manufacturer").ReadOnly = True
        If DataGrid1.Columns.Contains("Spare") Then DataGrid1.Columns("Spare").ReadOnly = True
        If DataGrid1.Columns.Contains("ElementDescription") Then DataGrid1.Columns("ElementDescription").ReadOnly = True
        If DataGrid1.Columns.Contains("Free") Then DataGrid1.Columns("Free").ReadOnly = True
        If DataGrid1.Columns.Contains("StockLevel") Then DataGrid1.Columns("StockLevel").ReadOnly = True
        If DataGrid1.Columns.Contains("TotalPrice") Then DataGrid1.Columns("TotalPrice").ReadOnly = True
        If DataGrid1.Columns.Contains("ElementId") Then DataGrid1.Columns("ElementId").ReadOnly = True
        If DataGrid1.Columns.Contains("Allocatable") Then DataGrid1.Columns("Allocatable").ReadOnly = True

    End Sub

    ''' <summary>
    ''' Every rejection sets cbxStatus.SelectedValue back to _OriginalOrderStatus. That assignment
    ''' raises this event again, and the equality test below makes the re-entry exit at once.
    ''' </summary>
    Private Sub cbxStatus_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbxStatus.SelectedValueChanged
        If _Initialised Then

            Dim newOrderStatus As Integer = CInt(DirectCast(sender, ComboBox).SelectedValue)

            If _OriginalOrderStatus = newOrderStatus Then Exit Sub

            ' These values are captured before they change so every rejection branch can put them
            ' back exactly.
            Dim readOnlyStatus As Boolean = DataGrid1.ReadOnly
            Dim tradeSaleCbxOriginalState As Boolean = cbTradeSale.Enabled


            ' The grid becomes read-only for inactive or complete statuses, and trade-sale
            ' switching is allowed only while the grid is editable.
            DataGrid1.ReadOnly = (IXTETOR.Orders.Statuses.IsInactive(newOrderStatus) Or IXTETOR.Orders.Statuses.IsComplete(newOrderStatus))

            cbTradeSale.Enabled = Not DataGrid1.ReadOnly


            ' This runs after the grid is made editable again so the fixed columns do not become
            ' editable along with it.
            If DataGrid1.ReadOnly = False Then
                ReApplyReadOnlyColumns()
            End If


            ' With unsaved added rows, four transitions must wait for an apply: quote to active,
            ' inactive to active, active to quote, and active to inactive. Example: a quote with a
            ' newly added, unsaved line moved to In Progress is rejected. Active to complete
            ' passes this check and is handled below.
            If OrderContainsAddedRows() Then

                Dim ApplyChanges As Boolean = False

                If IXTETOR.Orders.Statuses.IsQuote(_OriginalOrderStatus) And IXTETOR.Orders.Statuses.IsActive(newOrderStatus) Then
                    ApplyChanges = True
                End If

                If IXTETOR.Orders.Statuses.IsInactive(_OriginalOrderStatus) And IXTETOR.Orders.Statuses.IsActive(newOrderStatus) Then
                    ApplyChanges = True
                End If

                If IXTETOR.Orders.Statuses.IsActive(_OriginalOrderStatus) And IXTETOR.Orders.Statuses.IsQuote(newOrderStatus) Then
                    ApplyChanges = True
                End If

                If IXTETOR.Orders.Statuses.IsActive(_OriginalOrderStatus) And IXTETOR.Orders.Statuses.IsInactive(newOrderStatus) Then
                    ApplyChanges = True
                End If

                If ApplyChanges Then
                    MessageBox.Show("You need to apply changes to this order before you can change its status", "Apply Changes",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cbxStatus.SelectedValue = _OriginalOrderStatus
                    DataGrid1.ReadOnly = readOnlyStatus
                    cbTradeSale.Enabled = tradeSaleCbxOriginalState
                    Exit Sub
                End If
            End If

            ' The checks for complete run in order: user permission, not from a quote, not from an
            ' inactive status, delivery of all products, and finally invoicing.
            If IXTETOR.Orders.Statuses.IsComplete(newOrderStatus) Then ' We are marking an order as complete.

                ' Check if the user is allowed to change orders to complete status
                If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_COMPLETE_ORDER") = False Then

                    MessageBox.Show("You don't have permission to mark this order as Complete", "Complete Order", MessageBoxButtons.OK,
                             MessageBoxIcon.Error)

                    cbxStatus.SelectedValue = _OriginalOrderStatus
                    DataGrid1.ReadOnly = readOnlyStatus
                    cbTradeSale.Enabled = tradeSaleCbxOriginalState
                    Exit Sub
                End If

                ' Check if order is a Quote and cannot be marked complete...

                If IXTETOR.Orders.Statuses.IsQuote(_OriginalOrderStatus) Then

                    MessageBox.Show("You cannot change an order from a quote to complete." & vbCrLf & vbCrLf &
                                                    "First change the order to an active status such as 'In Progress' and then change the status to complete." _
                                                    , "Cannot Complete Order", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    cbxStatus.SelectedValue = _OriginalOrderStatus
                    DataGrid1.ReadOnly = readOnlyStatus
                    cbTradeSale.Enabled = tradeSaleCbxOriginalState
                    Exit Sub

                End If


                If IXTETOR.Orders.Statuses.IsInactive(_OriginalOrderStatus) Then

                    MessageBox.Show("You cannot change an order from an inactive order status to complete." & vbCrLf & vbCrLf &
                                                    "First change the order to an active status such as 'In Progress' and then change the status to complete." _
                                                    , "Cannot Complete Order", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    cbxStatus.SelectedValue = _OriginalOrderStatus
                    DataGrid1.ReadOnly = readOnlyStatus
                    cbTradeSale.Enabled = tradeSaleCbxOriginalState
                    Exit Sub

                End If

                ' Set all product status to Delivered

                If Not ProductsViewModel.AllProductsHaveBeenDeliveredOrReturned() Then

                    ' Unsaved changes block completion here only when some products are still
                    ' undelivered. If everything is already delivered or returned, unsaved edits
                    ' do not stop completion.
                    If DataChanged() Then

                        MessageBox.Show("You need to apply your changes before you can change this order to complete." & vbCrLf & vbCrLf &
                                        "Click the Apply button and try again.", "Apply Order Changes", MessageBoxButtons.OK,
                                        MessageBoxIcon.Error)

                        cbxStatus.SelectedValue = _OriginalOrderStatus
                        DataGrid1.ReadOnly = readOnlyStatus
                        cbTradeSale.Enabled = tradeSaleCbxOriginalState
                        Exit Sub

                    Else
                        ' Before allowing all products to be set to delivered until we know all products have been allocated
                        If Not ProductsViewModel.DeliverAllProducts(_StockLevelChanges) Then

                            MessageBox.Show("Could not set all products to 'Delivered' status as not all products " &
                                            "have been allocated yet." & vbCrLf & vbCrLf &
                                            "Make sure all products in this order have been allocated and try again.", "Cannot Complete Order",
                                            MessageBoxButtons.OK, MessageBoxIcon.Error)

                            cbxStatus.SelectedValue = _OriginalOrderStatus
                            DataGrid1.ReadOnly = readOnlyStatus
                            cbTradeSale.Enabled = tradeSaleCbxOriginalState
                            Exit Sub

                        Else
                            ' Delivering products changes stock, so free stock is reloaded once
                            ' every product has been set to delivered.
                            LoadFreeStock()

                        End If
                    End If
                End If

                ' These warnings do not stop the change, because their dialog results are not
                ' read. A negative total including VAT, for example -25.00, gets the credit-note
                ' variant, and zero or above gets the invoice warning.
                If cbInvoiced.Checked = False Then

                    If TotalIncVAT < 0 Then
                        Dim cninWarn As New CreditNoteInvoiceWarning
                        cninWarn.ShowDialog() ' This is the warning that the user has chosen to mark the order complete and
                                                      ' not invoice it (CreditNote).  Do we want them to do this or not?
                    Else
                        Dim invWarn As New InvoiceWarning
                        invWarn.ShowDialog() ' This is the actual invoice warning - which means the order has to be invoiced.
                    End If

                End If
            End If


            ' The ordered date can be edited only while the new status is active.
            dtDateOrdered.Enabled = IXTETOR.Orders.Statuses.IsActive(newOrderStatus)


            ' Moving to an active status marks the customer relationship as active.
            If IXTETOR.Orders.Statuses.IsActive(newOrderStatus) Then
                SetCustomerRelationshipToActiveByCustomerId()

                ' An order with no ordered date gets the current date and time as the ordered
                ' date.
                If CType(Order.DateOrdered, Date?).GetValueOrDefault() = Date.MinValue Then
                    Order.DateOrdered = Now
                End If

            End If


            ' Moving to a quote is refused from complete or when any product has been delivered.
            ' Otherwise the ordered date is cleared, because a quote carries no ordered date.
            If IXTETOR.Orders.Statuses.IsQuote(newOrderStatus) Then

                If IXTETOR.Orders.Statuses.IsComplete(_OriginalOrderStatus) Then

                    MessageBox.Show("You cannot change a complete order to a quote." & vbCrLf & vbCrLf &
                                    "First change the order to an active status such as 'In Progress' and then change the status to quote.",
                                    "Cannot Change Order to Quote", MessageBoxButtons.OK, MessageBoxIcon.Error)

                    cbxStatus.SelectedValue = _OriginalOrderStatus
                    DataGrid1.ReadOnly = readOnlyStatus
                    cbTradeSale.Enabled = tradeSaleCbxOriginalState
                    Exit Sub

                End If

                ' If quote is a customer quote - make sure that this is not the default quote customer?

                If ProductsViewModel.AnyProductsHaveBeenDelivered() Then

                    MessageBox.Show("You cannot change an order to be a quote if it contains products that have been delivered." & vbNewLine & vbNewLine & "If you need to change this order to a quote, change the product status to a status other than delivered.", "Cannot Change to Quote",
                                    MessageBoxButtons.OK, MessageBoxIcon.Error)

                    cbxStatus.SelectedValue = _OriginalOrderStatus
                    DataGrid1.ReadOnly = readOnlyStatus
                    cbTradeSale.Enabled = tradeSaleCbxOriginalState
                    Exit Sub

                End If

                Order.DateOrdered = Nothing

            End If

            'Cannot change from a complete order to an inactive order?  cannot change order status to inactive if  order is complete...

            If IXTETOR.Orders.Statuses.IsInactive(newOrderStatus) AndAlso IXTETOR.Orders.Statuses.IsComplete(_OriginalOrderStatus) Then
                ' Complete to inactive is refused. It has to go through an active status first.
                MessageBox.Show("You cannot change a complete order to an inactive order." & vbCrLf & vbCrLf &
                                    "First change the order to an active status such as 'In Progress' and then change the status to on hold or " _
                                    & "cancelled.", "Cannot Change Order Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
                cbxStatus.SelectedValue = _OriginalOrderStatus
                DataGrid1.ReadOnly = readOnlyStatus
                cbTradeSale.Enabled = tradeSaleCbxOriginalState
                Exit Sub
            Else
                ' In automatic stock mode, allocations are recalculated only when stock remains to
                ' be allocated or the new status is Cancelled. At this point
                ' cbxStatus.SelectedValue equals newOrderStatus.
                If StockControlMode = IXTETOR.Config.Products.StockControlModes.scmAutomatic Then
                    If (AnyStockLeftToAllocate()) Or newOrderStatus = [Shared].Orders.OrderStatusesSystemReserved.Cancelled Then
                        UpdateAllocationsOnOrderStatusChange(CInt(cbxStatus.SelectedValue))
                    End If
                End If
            End If


            ' This is reached only when every check passes. Order.StatusId and
            ' _OriginalOrderStatus are updated together so the next change is judged against this
            ' status. The status reaches storage only on the next save.
            Order.StatusId = newOrderStatus
            _OriginalOrderStatus = newOrderStatus

        End If

    End Sub

    Private Sub txtComments_KeyUp(sender As Object, e As KeyEventArgs) Handles txtComments.KeyUp

        UpdateCommentsCharsLeft()

        ' At exactly 50 characters, any key other than the listed editing and navigation keys
        ' starts the blink warning. An interval of 1 makes the first tick fire almost immediately.
        If txtComments.TextLength = 50 Then

            Select Case e.KeyCode
                Case Keys.Back, Keys.Tab, Keys.ControlKey, Keys.End, Keys.Home, Keys.Left, Keys.Right, Keys.Insert, Keys.Delete, Keys.Shift

                Case Else
                    ' The warning is not restarted while a blink sequence is already running.
                    If timCharsLeftWarning.Enabled = False Then
                        timCharsLeftWarning.Interval = 1
                        timCharsLeftWarning.Enabled = True
                    End If

            End Select

        End If

    End Sub

    ''' <summary>
    ''' The counter steps down from 6 to 1. The label is switched on at 6, 4 and 2 and off at 5, 3
    ''' and 1, and the 400 ms interval set at 6 makes the sequence last about 2 seconds. At 1 the
    ''' counter is restored to 6 and the timer stops, so the next warning starts from the first
    ''' step.
    ''' </summary>
    Private Sub timCharsLeftWarning_Tick(sender As Object, e As EventArgs) Handles timCharsLeftWarning.Tick

        Select Case CharsLeftWarningCounter
            Case 6
                lblCommentsCharsLeft.Enabled = True
                timCharsLeftWarning.Interval = 400
            Case 5
                lblCommentsCharsLeft.Enabled = False
            Case 4
                lblCommentsCharsLeft.Enabled = True
            Case 3
                lblCommentsCharsLeft.Enabled = False
            Case 2
                lblCommentsCharsLeft.Enabled = True
            Case 1
                lblCommentsCharsLeft.Enabled = False
                CharsLeftWarningCounter = 6
                timCharsLeftWarning.Enabled = False
                Exit Sub
        End Select

        CharsLeftWarningCounter -= 1

    End Sub

    Private Sub cbPaid_CheckedChanged(sender As Object, e As EventArgs) Handles cbPaid.CheckedChanged

        UpdateTitleText()

    End Sub

    ''' <summary>
    ''' When Order.Paid is True the click is treated as unmarking paid, and otherwise as marking
    ''' paid. Every declined or cancelled prompt restores Order.Paid and exits before the checkbox
    ''' value is copied onto the order.
    ''' </summary>
    Private Sub cbPaid_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cbPaid.Click

        If _Initialised Then

            If Order.Paid Then

                If _PaymentsReceived.Count = 0 Then
                    If MessageBox.Show("Are you sure you want to set this order as NOT PAID?", "Confirm change of payment status",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Order.Paid = True
                        Exit Sub
                    End If
                Else


                    ' Example: 2 records build "There are 2 payment records…", and 1 builds "There
                    ' is 1 payment record…".
                    Dim pymtsToDelete As String = IIf(_PaymentsReceived.Count > 1, "There are " & _PaymentsReceived.Count & _
                                                      " payment records in the cashbook related to this order." & vbCrLf & vbCrLf & "Would you like to also delete the payment records for this order from the cashbook?",
                                                      "There is " & _PaymentsReceived.Count & _
                                                      " payment record in the cashbook related to this order." & vbCrLf & vbCrLf & "Would you also like to delete the payment record for this order from the cashbook?")


                    Dim userChoice = MessageBox.Show("You have set this order as NOT PAID." & vbCrLf & vbCrLf & pymtsToDelete,
                                                     "Confirm change of payment status",
                                                     MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                    ' Yes deletes the records held in _PaymentsReceived, and No keeps them. Both
                    ' fall through to clear the paid flag, and only Cancel keeps the order paid.
                    Select Case userChoice
                        Case Windows.Forms.DialogResult.No
                            ' Do nothing - we'll change the paid status anyway (order.paid = false)
                        Case Windows.Forms.DialogResult.Yes
                            ' Delete all payments received for this order
                            IXTETOR.Payments.Delete(_PaymentsReceived)
                        Case Windows.Forms.DialogResult.Cancel
                            Order.Paid = True
                            Exit Sub
                    End Select

                End If

            Else

                ' An outstanding balance triggers a stronger prompt. For example, a total of 120
                ' with a deposit of 100 leaves 20, which gives "Not all payments made". A total of
                ' 120 with a deposit of 120 gives the plain confirmation.
                If IXTETOR.Orders.Total(_OrderNo) - IXTETOR.Orders.Deposit(_OrderNo) <> 0 Then
                    If MessageBox.Show("You have set this order as PAID, but Not all payments have been made." & vbCrLf &
                                        vbCrLf & "Do you want to set this order as PAID anyway?", "Not all payments made",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Order.Paid = False
                        Exit Sub
                    End If
                Else

                    If MessageBox.Show("Are you sure you want to set this order as PAID?", "Order Paid",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                        Order.Paid = False
                        Exit Sub
                    End If

                End If

            End If

            ' Toggle the paid status based on the value in the cbPaid (which is updated as a result of clicking the cbPaid checkbox).
            ' This allows us to check other things so that the cbPaid value can be changed without concern (as a result of other checks
            ' saving the order when checking payment records for example).
            Order.Paid = cbPaid.Checked

            ' The paid date is stamped with the current date and time when paid and cleared
            ' otherwise. The date picker is enabled only for paid orders, and the payment history
            ' is then reloaded.
            If cbPaid.Checked Then
                Order.DatePaid = Now
            Else
                Order.DatePaid = Nothing
            End If

            dtDatePaid.Enabled = Order.Paid

            PopulatePaymentHistory()

        End If

    End Sub

    Private Sub cbSelectAllAssignedUsers_CheckedChanged(sender As Object, e As EventArgs) Handles cbSelectAllAssignedUsers.CheckedChanged
        If _Initialised Then
            ' Each li.Checked assignment raises ItemChecked. _SelectAllChecked stays True for the
            ' whole loop, so those events can be told apart from single clicks.
            _SelectAllChecked = True
            For Each li As ListViewItem In lvAssignUsers.Items
                li.Checked = cbSelectAllAssignedUsers.Checked
            Next
            _SelectAllChecked = False
        End If
    End Sub

    Private Sub lvAssignUsers_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles lvAssignUsers.ItemChecked
        ' ItemChecked also fires while the list is filled. A change is recorded only after the job
        ' assignments tab has finished initialising.
        If JobAssignmentsTabInitialised Then _AssignedUsersChanged = True
    End Sub

    ''' <summary>
    ''' Runs only for active orders. Each detail row's stored TaxRate is compared with the current
    ''' rate in TaxList for its TaxId, and the first mismatch stops the scan and drives the prompt.
    ''' Example: a stored rate of 17.5 against a list rate of 20 gives "from '17.50%' to '20.00%'"
    ''' through the {0:f} format. Answering Yes calls UpdateOrderTaxRates.
    ''' </summary>
    Private Sub HasTaxRateChanged()

        If Not IXTETOR.Orders.Statuses.IsActive(Order.StatusId.Value) Then Exit Sub

        Dim hasChangedTaxRate As Boolean = False
        Dim taxCode As String = ""
        Dim taxRate As Decimal
        Dim dbTaxRate As Decimal

        For Each od As DataRow In dtOrderDetails.Rows
            dbTaxRate = TaxList.FirstOrDefault(Function(tx) tx.TaxId = od("TaxId")).Rate
            If od("TaxRate") <> dbTaxRate Then
                hasChangedTaxRate = True
                taxRate = od("TaxRate")
                taxCode = od("TaxId")
                Exit For
            End If
        Next
        ' dbTaxRate still holds the rate of the row that mismatched, and the message below uses it
        ' as the new rate.
        If hasChangedTaxRate = False Then Exit Sub

        Dim changeTxRates = MessageBox.Show("Pelviria has detected that the Tax Rate for Tax Code '" & TaxList.FirstOrDefault(Function(ti) ti.TaxId = taxCode).Code & "' has changed from '" & String.Format("{0:f}", taxRate) & "%' to '" & String.Format("{0:f}", dbTaxRate) & "%' for one or more of the order items has changed." & vbCrLf & vbCrLf & "Would you like to update all order items to use the newest Tax Rates?",
                                                                "Tax Rate Change", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If changeTxRates = Windows.Forms.DialogResult.Yes Then UpdateOrderTaxRates()


    End Sub

End Class
