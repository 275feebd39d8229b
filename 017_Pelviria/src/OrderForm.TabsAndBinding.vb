' Handles the order form's combo lists, tab setup, job assignments, data binding and pre-save
' checks, all working on the shared `_order` object and its `DbOrder` row. `BindToOrder` ties the
' controls to `DbOrder` and resets `OrderHasChanges`, which user edits and `OrderPropertyChanged`
' then set back to True. `UpdateLastModified` caches the row's last-modified stamp, and
' `ValidateForm` compares it with the database to catch edits made by someone else. The tab
' initialisers set their own `_...TabInitialised` flags, and the current user's permissions decide
' which billing and task-scheduler controls are enabled.
Imports IXTETOR.db
Imports IXTETOR.Methods
Imports Pelviria.Pro.WPF.Dialogues
Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StatusStateMachine

Partial Public Class OrderForm

    Inherits Classes.DpiAwareForm

    Implements MessageBus.IMessageBusSubscriber

    ''' <summary>
    ''' Fills the tax-mode list from `IXTETOR.Tax.CalculationModes`, taking the member names from
    ''' `PropName` lambdas rather than string literals, and sets `DisplayMember` and `ValueMember`
    ''' before `DataSource` so the list binds once with the final members.
    ''' </summary>
    Private Sub PopulateTaxmodes()

        Dim ddlSource = IXTETOR.Tax.CalculationModes
        ddlTaxCalculationMode.DisplayMember = PropName(Function() ddlSource.Item(0).Description)
        ddlTaxCalculationMode.ValueMember = PropName(Function() ddlSource.Item(0).TaxModeId)

        ddlTaxCalculationMode.DataSource = ddlSource

    End Sub

    ''' <summary>
    ''' Binds the order types from `_orderTypes`, which must already be loaded; unlike
    ''' `PopulateTaxmodes`, the data source is set before the member names.
    ''' </summary>
    Private Sub PopulateOrderTypes()
        cbxOrderTypes.DataSource = _orderTypes
        cbxOrderTypes.ValueMember = PropName(Function() _orderTypes.Item(0).OrderTypeId)
        cbxOrderTypes.DisplayMember = PropName(Function() _orderTypes.Item(0).Description)
        ' Sizes the drop-down to fit every item at 22 pixels plus a top and bottom border, e.g. 5
        ' items with a 1-pixel border give 5 × (22 + 2) = 120 pixels.
        cbxOrderTypes.DropDownHeight = cbxOrderTypes.Items.Count * (22 + SystemInformation.BorderSize.Height * 2)
    End Sub

    ''' <summary>
    ''' Applies a status chosen in `cbxStatus` to the order, refreshes the products tab's read-only
    ''' caption and may show an invoicing warning.
    ''' </summary>
    Private Sub cbxStatus_SelectedValueChanged(sender As Object, e As EventArgs) Handles cbxStatus.SelectedValueChanged

        ' Ignored while the form is still loading and while this handler is itself writing the
        ' status, which guards against re-entry.
        If Not _initialised OrElse _suspendStatusComboBox Then
            Exit Sub
        End If

        Dim updatedModel = CType(cbxStatus.SelectedItem, IStatus)

        ' Statuses are matched by `Description`, so picking one with the same description as the
        ' current status changes nothing and does not flag the order as changed.
        If _order.StatusContext.SelectedStatus.Description = updatedModel.Description Then
            Exit Sub
        End If

        ' The flag stays set across the two assignments below, so any combo-box event they trigger
        ' returns at the guard above.
        _suspendStatusComboBox = True

        _order.StatusContext.SelectedStatus = updatedModel
        ' Copies the status id into the database row, so the saved order holds the status the
        ' state machine now has.
        _order.DbOrder.StatusId = _order.StatusContext.SelectedStatus.Id
        _suspendStatusComboBox = False

        ' The view model's read-only state is read after the new status is applied, so the tab
        ' caption and the trade-sale box reflect the status just chosen.
        If _orderDetailsProductsView.ViewModel.IsReadOnly Then
            tpOrderDetails.Text = "Products (read only)"
        Else
            tpOrderDetails.Text = "Products"
        End If

        cbTradeSale.Enabled = Not _orderDetailsProductsView.ViewModel.IsReadOnly

        ' A status that counts as complete on an order not yet ticked as invoiced brings up a
        ' warning; for example, a `_totalIncVat` of -12.50 picks the credit-note warning, while 0
        ' or more picks the normal invoice warning.
        If IXTETOR.Orders.Statuses.IsComplete(_order.DbOrder.StatusId.Value, Nothing) AndAlso Not cbInvoiced.Checked Then

            If CDbl(_totalIncVat) < 0 Then
                Dim objInvoice As New OrdersAndQuotes.CreditNoteInvoiceWarning()
                objInvoice.ShowDialog()
            Else
                Dim objInvoice As New OrdersAndQuotes.InvoiceWarning()
                objInvoice.ShowDialog()
            End If
        End If

        OrderHasChanges = True

    End Sub

    Private Sub PopulatePaymentTerms()
        ddlPaymentTerms.DataSource = _paymentTerms
        ddlPaymentTerms.ValueMember = PropName(Function() _paymentTerms.Item(0).PaymentTermsId)
        ddlPaymentTerms.DisplayMember = PropName(Function() _paymentTerms.Item(0).Description)

    End Sub

    ''' <summary>
    ''' Reports True only when the VAT registration status has changed; `HasTaxRateChanged` is
    ''' called, but its result does not affect the return value.
    ''' </summary>
    Private Function HasTaxChanged() As Boolean
        Try
            Dim taxchanged As Boolean = False

            'When order is completed and invoiced, and it gets un-invoiced, we don't count this as tax code changing - check this case first:
            If _isOrderComplete And _isOrderInvoiced Then
                'Note that if the order is completed but NOT invoiced, we wish to run this function to decide if VAT reg status has changed:
                Return taxchanged
            End If


            ' Its return value is discarded; only the VAT registration check below decides the
            ' result.
            HasTaxRateChanged()

            If HasVatRegistrationStatusChanged() Then
                taxchanged = True
            End If

            Return taxchanged

        Catch ex As Exception
            ' After an error the function returns without a value, so Visual Basic returns the
            ' Boolean default, False.
            System.Windows.MessageBox.Show(ex.Message)
        End Try

    End Function


    Private Sub UpdateCommentsCharsLeft()
        ' Shows the remaining allowance as 50 minus the current length, e.g. 12 characters typed
        ' gives "Max 50 chars - 38 left".
        lblCommentsCharsLeft.Text = $"Max 50 chars - {"" & (50 - txtComments.TextLength)} left"
    End Sub

    ''' <summary>
    ''' Shows or hides the schedule controls according to configuration, then rebuilds the embedded
    ''' task scheduler; the second schedule's date, time and duration each have their own visibility
    ''' setting.
    ''' </summary>
    Private Sub ConfigureScheduleTab()

        If IXTETOR.Config.OrderSchedule2Enabled Then

            '*** Schedule 2 changes ***
            lblDate2.Text = IXTETOR.Config.OrderSchedule2GroupBoxName
            Dim ShowDate2 As Boolean = IXTETOR.Config.OrderSchedule2ShowDate
            Dim ShowTime2 As Boolean = IXTETOR.Config.OrderSchedule2ShowTime
            Dim ShowDuration2 As Boolean = IXTETOR.Config.OrderSchedule2ShowDuration
            dtDate2.Visible = ShowDate2
            lblDate2.Visible = ShowDate2
            dtTime2.Visible = ShowTime2
            lblTime2.Visible = ShowTime2
            nudDuration2.Visible = ShowDuration2
            lblDuration2.Visible = ShowDuration2
            lblHrs2.Visible = ShowDuration2
            ' Defaults the second schedule date to the current date and time.
            dtDate2.Value = Now
            '*** End of schedule 2 changes ***

        Else
            dtDate2.Visible = False
            lblDate2.Visible = False
            dtTime2.Visible = False
            lblTime2.Visible = False
            nudDuration2.Visible = False
            lblDuration2.Visible = False
            lblHrs2.Visible = False
        End If


        '*** Schedule 1 changes ***
        Dim ShowDuration As Boolean = IXTETOR.Config.OrderSchedule1ShowDuration
        ' For the first schedule only time and duration can be hidden; its date picker stays
        ' visible.
        Dim ShowTime As Boolean = IXTETOR.Config.OrderSchedule1ShowTime
        dtTime.Visible = ShowTime
        lblTime.Visible = ShowTime
        nudDuration.Visible = ShowDuration
        lblDuration.Visible = ShowDuration
        lblHrs.Visible = ShowDuration

        lblDate.Text = IXTETOR.Config.OrderSchedule1GroupBoxName
        dtTime.Visible = ShowTime
        nudDuration.Visible = ShowDuration
        '*** End of schedule 1 changes ***
        InitTaskScheduler()

        _scheduleTabInitialised = True

    End Sub

    ''' <summary>
    ''' Lists every user from `IXTETOR.Users.List` with their id in `Tag`, then ticks those already
    ''' assigned to this order. The two Try blocks report a failure to list users apart from a
    ''' failure to load assignments.
    ''' </summary>
    Private Sub PopulateJobAssignmentListView()

        Try
            Dim li As ListViewItem

            lvAssignUsers.Items.Clear()

            For Each user As Global.IXTETOR.db.User In IXTETOR.Users.List(True, Nothing)

                li = New ListViewItem()
                li.Text = user.UserName
                li.Tag = user.UserId
                li.UseItemStyleForSubItems = False

                lvAssignUsers.Items.Add(li)

            Next

            ' Widens the user-name column to fit the longest name added above.
            lvAssignUsers.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try

            Dim assignedUsers As List(Of IXTETOR.Orders.Assignments.AssignedUser)

            ' Ticking an item also records its id in `_originalJobAssignments`, the baseline
            ' `UpdateJobAssignments` compares against to decide which history events to log.
            assignedUsers = IXTETOR.Orders.Assignments.List(OrderNo, Nothing)

            For Each user As IXTETOR.Orders.Assignments.AssignedUser In assignedUsers

                For Each theItem As ListViewItem In lvAssignUsers.Items
                    ' Compares the Object `Tag` with the user id through late binding, which works
                    ' because `Tag` holds the user id set above.
                    If theItem.Tag = user.Userid Then
                        theItem.Checked = True
                        _originalJobAssignments.Add(theItem.Tag)
                    End If
                Next

            Next

            ' Select-all is ticked only when every listed user is ticked; with no users the loop
            ' never runs, so it stays True.
            Dim allCtrlsChecked As Boolean = True
            For Each theItem As ListViewItem In lvAssignUsers.Items
                If Not theItem.Checked Then
                    allCtrlsChecked = False
                End If
            Next

            cbSelectAllAssignedUsers.Checked = allCtrlsChecked
            ' Set only when assignments loaded without error; a failure leaves the tab marked as
            ' not initialised.
            _jobAssignmentsTabInitialised = True

        Catch ex As Exception
            MessageBox.Show("Could not get job assignments" & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub


    ''' <summary>
    ''' Brings the database assignments and the history log in line with the ticked users.
    ''' </summary>
    Private Sub UpdateJobAssignments()

        Try
            For Each userItem As ListViewItem In lvAssignUsers.Items

                If userItem.Checked Then

                    ' Checks `IsAssigned` before `Assign` or `Unassign`, so an assignment already
                    ' in place is never written twice.
                    If Not IXTETOR.Orders.Assignments.IsAssigned(OrderNo, CInt(userItem.Tag), Nothing) Then
                        IXTETOR.Orders.Assignments.Assign(OrderNo, CInt(userItem.Tag), Nothing)
                    End If

                    ' History is logged only when the tick differs from `_originalJobAssignments`,
                    ' and the set is updated at once so a second call does not log the same change
                    ' again. For example, an unassigned user who is now ticked is assigned, added
                    ' to the set, and gets one "assigned job to" event.
                    If Not _originalJobAssignments.Contains(userItem.Tag) Then
                        _originalJobAssignments.Add(userItem.Tag)

                        IXTETOR.History.JobAssignmentEvent(
                            gCurrentUser.PelviriaUserId,
                            gCurrentUser.PelviriaUsername & " assigned job to " & userItem.Text,
                            Global.IXTETOR.History.HistoryEventType.htInformation,
                            OrderNo,
                            Nothing)
                    End If

                Else

                    If IXTETOR.Orders.Assignments.IsAssigned(OrderNo, CInt(userItem.Tag), Nothing) Then
                        IXTETOR.Orders.Assignments.Unassign(OrderNo, CInt(userItem.Tag), Nothing)
                    End If
                    If _originalJobAssignments.Contains(userItem.Tag) Then
                        _originalJobAssignments.Remove(userItem.Tag)

                        IXTETOR.History.JobAssignmentEvent(
                            gCurrentUser.PelviriaUserId,
                            gCurrentUser.PelviriaUsername & " unassigned " & userItem.Text & " from job",
                            Global.IXTETOR.History.HistoryEventType.htInformation,
                            OrderNo,
                            Nothing)
                    End If
                End If

            Next
        Catch ex As Exception
            ' An exception ends the loop early; users handled before it keep their database
            ' changes and history entries.
            System.Windows.MessageBox.Show(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Shows the discount labels when the order carries a discount; orders without non-loyalty
    ''' products leave the labels as they are.
    ''' </summary>
    Private Sub ShowHideDiscountTotals()

        Try

            'Only product orders can have discounts
            If (NonLoyaltyProductsCount() = 0) Then
                Exit Sub
            End If

            Dim bShowDiscount As Boolean = False

            ' A fixed discount is held as a negative amount and a percentage as a positive one, so
            ' -5.00 fixed or 10 percent shows the labels, while 0 and 0 hides them.
            If (_order.DbOrder.DiscountFixedGross < 0) Or (_order.DbOrder.DiscountPercentageGross > 0) Then
                bShowDiscount = True
            End If

            If (Not bShowDiscount) Then
                lblDiscount.Visible = False
                lblDiscountTag.Visible = False
            Else
                lblDiscount.Visible = True
                lblDiscountTag.Visible = True
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Added so it can be shared between Edit and New orders form
    ''' </summary>
    Private Sub InitTaskScheduler()

        ' The panel is emptied and any previous scheduler form closed and disposed first, so
        ' calling this again does not stack scheduler instances.
        pnTaskScheduler.Controls.Clear()

        If Not _tasksForm Is Nothing Then
            _tasksForm.Close()
            _tasksForm.Dispose()
            _tasksForm = Nothing
        End If

        _tasksForm = New frmTasks
        ' A Form must have `TopLevel` set to False before it can be added to another control's
        ' `Controls` collection.
        _tasksForm.TopLevel = False
        _tasksForm.TaskSchedulerMode = frmTasks.TaskSchedulerModes.tsmOrders
        ' Only a saved order (`OrderNo` greater than zero) passes its id to the scheduler; a new
        ' order gets none.
        If OrderNo > 0 Then
            _tasksForm.OrderId = OrderNo
        End If

        pnTaskScheduler.Controls.Add(_tasksForm)
        _tasksForm.Dock = DockStyle.Fill
        _tasksForm.Show()

        ' Without the task-scheduler permission the scheduler is still shown but disabled.
        If Not IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER") Then
            _tasksForm.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Caches the order's last-modified stamp in `DbOrder`, which `ValidateForm` compares with the
    ''' database to detect changes by another user.
    ''' </summary>
    Private Sub UpdateLastModified()

        Dim ModDate = IXTETOR.Orders.LastModified(OrderNo, Nothing)
        If Not ModDate.HasValue Then

            'If LastModified in order table is NULL, this is the first
            'time the order record has changed and we must populate the
            'field with a value
            IXTETOR.Orders.UpdateLastModified(OrderNo, Nothing)
            ' Re-reads the stamp after writing it, so the cached value is exactly what the
            ' database holds.
            _order.DbOrder.LastModified = IXTETOR.Orders.LastModified(OrderNo, Nothing)

        Else
            _order.DbOrder.LastModified = ModDate
        End If

    End Sub

    ''' <summary>
    ''' Enables the billing tab by permission: the invoiced permission unlocks only the invoiced box
    ''' and date, and the accounts permission, checked second, unlocks everything and so overrides
    ''' it. Without either permission the tab stays disabled.
    ''' </summary>
    Private Sub InitialiseBillingTab()

        tpBilling.Enabled = False

        If IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_USER_SET_ORDER_INVOICED") Then
            For Each control As Control In tpBilling.Controls
                control.Enabled = False
            Next
            cbInvoiced.Enabled = True
            dtInvoiced.Enabled = True
            tpBilling.Enabled = True
            tpBilling.ToolTipText = String.Empty
        End If

        If IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_ACCOUNTS") Then

            'Enable everything on the billing tab
            For Each control As Control In tpBilling.Controls
                control.Enabled = True
            Next

            'Ensure the paid date only can be changed if the respective checkbox is ticked and vice-versa
            dtDatePaid.Enabled = If(cbPaid.Enabled, _order.DbOrder.Paid, False)
            ' Each date picker is enabled only when its checkbox is enabled and the order's
            ' matching flag is set, e.g. `Paid` False keeps the paid date locked.
            dtInvoiced.Enabled = If(cbInvoiced.Enabled, _order.DbOrder.Invoiced, False)

            tpBilling.Enabled = True
            tpBilling.ToolTipText = String.Empty

            For Each col As DataGridViewColumn In dgvPayments.Columns
                ' Scales each payment column by `gScreenScaling`.
                col.Width *= gScreenScaling
            Next

            ' Payment history is loaded only for users with accounts access.
            PopulatePaymentHistory()

        End If

        'Hide until we have production ready and re-factored
        PaymentPlansButton.Enabled = False

        ' Set whichever permissions apply, including when the tab stays disabled.
        _paymentTabInitialised = True

    End Sub

    Private Sub InitialiseInvoicedCheckBox()

        ' Locks an already-ticked invoiced box only for users with neither permission; an unticked
        ' box keeps its current enabled state.
        If cbInvoiced.Checked AndAlso
            (Not IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_ACCOUNTS") And
            Not IXTETOR.Users.Permissions.IsGranted(Globals.gCurrentUser.PelviriaUserId, "ALLOW_USER_SET_ORDER_INVOICED")) Then

            cbInvoiced.Enabled = False

        End If

    End Sub

    Private Sub InitialiseReadOnlyMode()

    End Sub

    ''' <summary>
    ''' For a scheduled order, marks the tab with image 1, gives all four pickers day-month-year and
    ''' 24-hour time formats, and enables both schedules' controls; nothing here disables them for
    ''' an unscheduled order.
    ''' </summary>
    Private Sub InitialiseScheduledTab()

        If _order.DbOrder.Scheduled Then

            tpSchedule.ImageIndex = 1

            dtDate.Format = DateTimePickerFormat.Custom
            dtDate.CustomFormat = "dd MMMM yyyy"
            dtTime.Format = DateTimePickerFormat.Custom
            dtTime.CustomFormat = "HH:mm:ss"

            dtDate2.Format = DateTimePickerFormat.Custom
            dtDate2.CustomFormat = "dd MMMM yyyy"
            dtTime2.Format = DateTimePickerFormat.Custom
            dtTime2.CustomFormat = "HH:mm:ss"

            dtDate.Enabled = True
            dtTime.Enabled = True
            nudDuration.Enabled = True
            lblDate.Enabled = True
            lblTime.Enabled = True
            lblDuration.Enabled = True
            lblHrs.Enabled = True

            dtDate2.Enabled = True
            dtTime2.Enabled = True
            nudDuration2.Enabled = True
            lblDate2.Enabled = True
            lblTime2.Enabled = True
            lblDuration2.Enabled = True
            lblHrs2.Enabled = True

        End If
    End Sub

    ''' <summary>
    ''' Renames the two boxes to "All invoiced" and "All paid" and locks them with their dates.
    ''' </summary>
    Private Sub DisableInvoicedAndPaidControls()
        cbInvoiced.Text = "All invoiced"
        cbPaid.Text = "All paid"

        cbInvoiced.Enabled = False
        dtInvoiced.Enabled = False
        cbPaid.Enabled = False
        dtDatePaid.Enabled = False
    End Sub

    Private Sub EnableInvoicedAndPaidControls()
        cbInvoiced.Text = "Invoiced"
        cbPaid.Text = "Paid"
        cbInvoiced.Enabled = True
        dtInvoiced.Enabled = True
        cbPaid.Enabled = True
        ' Because `cbPaid` was just enabled, the paid date follows the order's `Paid` flag, while
        ' the invoiced date is enabled whatever `Invoiced` holds.
        dtDatePaid.Enabled = If(cbPaid.Enabled, _order.DbOrder.Paid, False)
    End Sub

    ''' <summary>
    ''' Any property change on the order flags it as changed, whichever property it is.
    ''' </summary>
    Private Sub OrderPropertyChanged(sender As Object,
                                     e As System.ComponentModel.PropertyChangedEventArgs)

        OrderHasChanges = True

    End Sub

    ''' <summary>
    ''' Returns True only when there are changes, the comments are non-blank, a customer is set and
    ''' nobody else has saved the order since it was loaded; "nothing changed" also returns False.
    ''' </summary>
    Private Function ValidateForm() As Boolean

        If Not DataChanged() Then
            Return False
        End If

        ' The trimmed text is written back to the box, so a comment of only spaces counts as
        ' blank.
        txtComments.Text = txtComments.Text.Trim
        If (txtComments.Text = String.Empty) Then
            MessageBox.Show(
                "Order comments cannot be left blank, please enter a comment for this order", "Order Comments",
                MessageBoxButtons.OK, MessageBoxIcon.Warning)
            FlashCommentsTextBox()
            Return False
        End If

        ' A customer id of 0 means none has been chosen.
        If _customerId = 0 Then
            MessageBox.Show(
                "Please select a customer for this order", "No Customer Specified", MessageBoxButtons.OK,
                MessageBoxIcon.Warning)
            Return False
        End If

        ' If either stamp is Nothing, the lifted `<>` yields Nothing, which `If` treats as False,
        ' so the check passes.
        If _order.DbOrder.LastModified <> IXTETOR.Orders.LastModified(OrderNo, Nothing) Then
            Dim result As DialogResult = MessageBox.Show(
                "The order you are editing has changed since you opened it, most likely by another user." & vbNewLine & vbNewLine &
                "Click OK to close the order without saving. " & vbNewLine & vbNewLine &
                "Or Click Cancel to leave this order open so you can make a note of the changes.", "Concurrency Violation",
                MessageBoxButtons.OKCancel, MessageBoxIcon.Stop)

            If (result = DialogResult.OK) Then
                ' Clears `_questionCloseAction` before closing, so the form closes with the user's
                ' edits unsaved.
                _questionCloseAction = False
                Me.Close()
                Return False
            ElseIf (result = DialogResult.Cancel) Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Rebinds the controls to the current `DbOrder` row. Every binding is cleared first, because
    ''' adding a second binding to the same control property raises an exception.
    ''' </summary>
    Private Sub BindToOrder()

        txtComments.DataBindings.Clear()
        txtCustomerRef.DataBindings.Clear()
        cbInvoiced.DataBindings.Clear()
        cbPaid.DataBindings.Clear()
        txtInternalNotes.DataBindings.Clear()
        dtDate2.DataBindings.Clear()
        dtTime2.DataBindings.Clear()
        dtDate.DataBindings.Clear()
        nudDuration2.DataBindings.Clear()
        dtTime.DataBindings.Clear()
        nudDuration.DataBindings.Clear()
        cbScheduled.DataBindings.Clear()
        ddlPaymentTerms.DataBindings.Clear()
        dtDateRaised.DataBindings.Clear()
        dtDateOrdered.DataBindings.Clear()
        dtDatePaid.DataBindings.Clear()
        dtInvoiced.DataBindings.Clear()
        cbTradeSale.DataBindings.Clear()
        cbxOrderTypes.DataBindings.Clear()
        cbxStatus.DataBindings.Clear()
        ddlTaxCalculationMode.DataBindings.Clear()
        ' Status, trade-sale and tax-mode boxes are cleared but not bound again; status reaches
        ' the order through `cbxStatus_SelectedValueChanged`.
        lblVAT.DataBindings.Clear()
        lblSubTotal.DataBindings.Clear()
        lblTotal.DataBindings.Clear()

        txtComments.DataBindings.Add(New Binding("Text", _order.DbOrder, "Comments", True))
        txtCustomerRef.DataBindings.Add(New Binding("Text", _order.DbOrder, "CustomerRef", True))
        ' The invoiced box binds `CheckState`, while the paid box binds `Checked`.
        cbInvoiced.DataBindings.Add(New Binding("CheckState", _order.DbOrder, "Invoiced", True))
        cbPaid.DataBindings.Add(New Binding("Checked", _order.DbOrder, "Paid", True))
        txtInternalNotes.DataBindings.Add(New Binding("Text", _order.DbOrder, "PrivateComments", True))
        dtDate2.DataBindings.Add(New Binding("Value", _order.DbOrder, "DueDate2", True))
        dtTime2.DataBindings.Add(New Binding("Value", _order.DbOrder, "DueTime2", True))
        dtDate.DataBindings.Add(New Binding("Value", _order.DbOrder, "DueDate", True))
        nudDuration2.DataBindings.Add(New Binding("Value", _order.DbOrder, "DueDuration2", True))
        dtTime.DataBindings.Add(New Binding("Value", _order.DbOrder, "DueTime", True))
        nudDuration.DataBindings.Add(New Binding("Value", _order.DbOrder, "Duration", True))
        cbScheduled.DataBindings.Add(New Binding("Checked", _order.DbOrder, "Scheduled", True))
        ddlPaymentTerms.DataBindings.Add(New Binding("SelectedValue", _order.DbOrder, "PaymentTermsId", True))
        dtDateRaised.DataBindings.Add(New Binding("Value", _order.DbOrder, "DatePlaced", True))
        dtDateOrdered.DataBindings.Add(New Binding("Value", _order.DbOrder, "DateOrdered", True))
        dtDatePaid.DataBindings.Add(New Binding("Value", _order.DbOrder, "DatePaid", True))
        dtInvoiced.DataBindings.Add(New Binding("Value", _order.DbOrder, "DateInvoiced", True))
        cbxOrderTypes.DataBindings.Add(New Binding("SelectedValue", _order.DbOrder, "OrderTypeId", True))

        ' The three total labels are display-only (`DataSourceUpdateMode.Never`) and use N2
        ' format, e.g. 1234.5 shows with two decimals and the culture's group separator.
        lblVAT.DataBindings.Add(New Binding("Text", _order.DbOrder, "TaxTotal", True, DataSourceUpdateMode.Never,
                                            Nothing, "N2"))
        lblSubTotal.DataBindings.Add(
            New Binding("Text", _order.DbOrder, "NetTotal", True, DataSourceUpdateMode.Never, Nothing, "N2"))
        lblTotal.DataBindings.Add(
            New Binding("Text", _order.DbOrder, "GrossTotal", True, DataSourceUpdateMode.Never, Nothing, "N2"))

        ' Reset after all bindings are added, so a freshly bound order starts with no pending
        ' changes.
        OrderHasChanges = False

    End Sub

    Private Sub BindToOrderDetails()

    End Sub

    Private Sub InitaliseDataGridColumns()

    End Sub

    Private Sub EnterComments()
        '**** Feature 13634, 13635, 13636 ****

        Try

            Dim CurrencyManagerOrderDetails As CurrencyManager

            ' With no product rows the user is told there is nothing to annotate; otherwise the
            ' grid's `CurrencyManager` is fetched from the form's `BindingContext`.
            If _dtOrderDetails.Rows.Count > 0 Then
                CurrencyManagerOrderDetails = DirectCast(Me.BindingContext(_dtOrderDetails), CurrencyManager)
            Else
                MessageBox.Show("There are no products to add notes to.", "Enter Product Comments", MessageBoxButtons.OK,
                                MessageBoxIcon.Warning)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub ItemVatChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        'Need this event handler so it can be un-subscribed in EndItemVatChanged()
    End Sub

    Private Sub DataGrid1_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

    End Sub

    Private Sub DataGrid1_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)

        Console.WriteLine("DataGrid1_CellLeave")

        ' Drops the references to the cell's editing controls, so the next cell does not reuse
        ' them.
        If _dgvTaxCombo IsNot Nothing Then
            _dgvTaxCombo = Nothing
        End If

        If _dgvStatusCombo IsNot Nothing Then
            _dgvStatusCombo = Nothing
        End If

        If _dgvText IsNot Nothing Then
            _dgvText = Nothing
        End If

    End Sub

    Private Sub DataGrid1_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        ' Returns at once while `_disableDataGridChangeEvents` is set, so programmatic grid
        ' updates can skip this handler.
        If _disableDataGridChangeEvents Then
            Exit Sub
        End If
        Console.WriteLine("DataGrid1_CellValueChanged")

    End Sub

End Class
