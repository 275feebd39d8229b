' Prepares the order form: window placement, embedded child forms, bound dropdowns and grids,
' shortcut keys and the print menu. InitialiseOrderForm scales the item grid, checks the window
' bounds and then applies the location, size and state that frmOrder_FormClosed saved to user
' settings on the last close. WndProc runs the bounds check again each time the window is
' restored. The Populate and Configure methods bind lists to controls, using PropName to get
' property names from lambdas, and set the matching Initialised flag once they finish.
' PopulateJobAssignmentListView records the original assignees, and UpdateJobAssignments compares
' the checked items against that record to decide which assignments to write and which history
' entries to log.
Imports System.Math
Imports IXTETOR
Imports IXTETOR.Paperwork
Imports IXTETOR.Customers
Imports Pelviria.JavaScript
Imports Pelviria.Config
Imports IXTETOR.Config.Products
Imports IXTETOR.ApplicationException

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The base handler runs first, so the restore has already resized the window when
    ''' InitialiseWindowSettings checks the new bounds against the parent.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        'https://msdn.microsoft.com/en-us/library/windows/desktop/ms646360(v=VS.85).aspx
        MyBase.WndProc(m)

        ' Sent for window-menu and caption-button commands such as maximise and restore; only an
        ' exact SC_RESTORE in WParam triggers the bounds check.
        Const WM_SYSCOMMAND As Integer = &H112
        'SC_RESTORE=Restores the window to its normal position after it has been double-clicked.
        Const SC_RESTORE As Integer = &HF120

        If m.Msg = WM_SYSCOMMAND Then
            If m.WParam.ToInt32() = SC_RESTORE Then
                'SC_RESTORE occurs when a user is un-maximising the window.
                InitialiseWindowSettings()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fallback placement, used both before the form has a parent and when the window is out of
    ''' bounds: the top-left corner with an 826 x 476 client area.
    ''' </summary>
    Private Sub RestoreWindowSizeDefaults()
        Me.Location = New Point(0, 0)
        Me.ClientSize = New System.Drawing.Size(826, 476)
    End Sub
    ''' <summary>
    ''' Only resets the window; it never moves it partly back into view, so any out-of-bounds result
    ''' snaps to the defaults.
    ''' </summary>
    Private Sub InitialiseWindowSettings()
        'Call this when the form is un-maximized.
        If Me.ParentForm Is Nothing Then
            'Me.ParentForm will be nothing until the form has been loaded (or if in TopLevel mode);
            '+ this function will have been called by SizeChanged
            RestoreWindowSizeDefaults()
            Exit Sub
        End If

        ' Precondition: the parent must contain a control named pnSideBar somewhere in its tree,
        ' because Find returns an empty array when there is none and indexing (0) would then
        ' throw.
        Dim sidebarWidth As Integer = Me.ParentForm.Controls.Find("pnSideBar", True)(0).Width

        'Whenever the user un-maximizes the form, ensure it's not off-screen. If it is, restore it to it's safe, easy-to-find, default size + location.
        If Me.WindowState = FormWindowState.Normal And _
            (Me.ClientSize.Width - My.Settings.frmOrderWindowLocation.X < 0 Or _
             Me.ClientSize.Height - My.Settings.frmOrderWindowLocation.Y < 0 Or _
                    Me.ClientSize.Width + Me.Location.X > sidebarWidth Or _
                    Me.ClientSize.Height + Me.Location.Y > Me.ParentForm.Height) Then
            ' The test applies only in Normal state. Example: ClientSize.Width 826 and Location.X
            ' 100 give 926, which is more than a sidebarWidth of 900, so the defaults apply. The
            ' first two terms use the saved setting location, not the current one.
            RestoreWindowSizeDefaults()
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Order matters: the bounds check runs before the saved settings are applied, so on a first
    ''' load the defaults come first and the saved values then override them.
    ''' </summary>
    Private Sub InitialiseOrderForm()
        Me.BringToFront()
        InitialiseScreenScaling()
        InitialiseWindowSettings()

        ' The flag becomes True only in frmOrder_FormClosed, so the very first opening keeps the
        ' defaults.
        If My.Settings.frmOrderWindowsettingsSavedForFirstTime Then
            Me.Location = My.Settings.frmOrderWindowLocation

            ' A negative saved coordinate on either axis resets both axes. Example: a saved
            ' location of (-8, 120) gives (0, 0), not (0, 120).
            If My.Settings.frmOrderWindowLocation.X < 0 Or My.Settings.frmOrderWindowLocation.Y < 0 Then
                'If the window was off-screen at 0,0 last time it closed, ensure it's placed at 0,0
                Me.Location = New Point(0, 0)
            Else
                Me.Location = My.Settings.frmOrderWindowLocation
            End If

            Me.Size = My.Settings.frmOrderWindowSize

            ' The state is applied after the size, so a saved Maximized state still has a saved
            ' normal size behind it.
            Me.WindowState = My.Settings.frmOrderWindowState
        End If

        ' The tooltip text serves as a format template whose {0} becomes the tax name. After the
        ' first call no placeholder remains, so a second call leaves the text unchanged.
        tsbPriceCalculator.ToolTipText = String.Format(tsbPriceCalculator.ToolTipText, RegionCurrencyTaxName)

        ' Each initialisation starts with an empty list of deleted allocations.
        _DeletedAllocations = New ArrayList
    End Sub
    Private Sub frmOrder_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Stock changes are backed out before the window settings are stored, so closing without
        ' saving leaves stock levels as they were.
        BackOutStockLevelChanges()
        My.Settings.frmOrderWindowLocation = Me.Location
        My.Settings.frmOrderWindowSize = Me.Size
        ' Marks the settings as valid so that the next InitialiseOrderForm applies them.
        My.Settings.frmOrderWindowsettingsSavedForFirstTime = True
        My.Settings.frmOrderWindowState = Me.WindowState
    End Sub

    ''' <summary>
    ''' Each print menu item's Tag holds the DataRow of its report. PopulatePrintMenu wires this
    ''' handler to the items.
    ''' </summary>
    Private Sub OnPrintMenuItemClick(sender As Object, e As EventArgs)
        'Sender.Tag = The report associated with this PrintMenuItemClick event.
        Try
            'Data binding has not been setup for the print menus; therefore, inferrence / deduction must
            'be used to determine which print menu item has been selected.

            'Does data need to be applied?
            If DataChanged() Then
                ' Printing is refused while edits are unapplied, because the report would read the
                ' stored data rather than what is on screen.
                MessageBox.Show("You have made changes to this order." & vbCrLf & vbCrLf & "Please apply your changes before printing", "Apply Changes", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' The Finally block restores the cursor on every path, including the Exit Sub returns
            ' and thrown exceptions inside the Try.
            Me.Cursor = Cursors.WaitCursor

            Dim selectedReport As DataRow = CType(sender, ToolStripMenuItem).Tag

            Dim reportEntity As New db.Report
            Dim listOfParameters As List(Of Integer) = New List(Of Integer)
            ' PropName on a throwaway Report entity supplies the column name, so the row's
            ' ReportTypeId is read without a hard-coded string and then cast to ReportTypes.
            Select Case CType(selectedReport(PropName(Of Nullable(Of Integer))(Function() reportEntity.ReportTypeId)), ReportTypes)
                Case ReportTypes.Customer
                    'Statements only support customer_no not order_no. Check that this order is actually being invoiced
                    'against a customer and not a stock sale.
                    If selectedReport(PropName(Of String)(Function() reportEntity.ReportDescription)) = "Statement" Then
                        ' A customer id of -1 is the Shop Sale record, which cannot have a
                        ' statement.
                        If _CustomerId = -1 Then
                            MessageBox.Show("Statements cannot be used with the Shop Sale customer record.", "Cannot Load Report", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                        ' A statement is produced only when the customer number is in debt;
                        ' otherwise the user is told there is nothing to show.
                        If InDebt(CustomerNo(_CustomerId)) Then
                            listOfParameters.Add(_CustomerId)
                        Else
                            'No outstanding purchases
                            MessageBox.Show("This customer doesn't have any outstanding orders.", "Nothing to Display", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                    Else
                        'Print a receipt of this one transaction only.
                        listOfParameters.Add(_CustomerId)
                    End If
                Case ReportTypes.Order
                    ' Order reports take the order number as their only parameter, while every
                    ' customer report takes the customer id.
                    listOfParameters.Add(_OrderNo)
                Case Else
                    ' Any other report type ends up in the Catch below, which shows the full
                    ' exception text.
                    Throw New Exception("OnPrintMenuItemClick() has not been coded to work with report type " & selectedReport(PropName(Of Nullable(Of Integer))(Function() reportEntity.ReportTypeId)) & ".")
            End Select

            If DocumentForm Is Nothing Then
                ' The document browser is created on demand. When document management is disabled,
                ' DocumentForm stays Nothing and is passed on as such.
                InitialiseDMS()
            End If

            ReportMenuHandler.HandlePrintRequest(selectedReport, listOfParameters, selectedReport("ReportId"), Nothing, DocumentForm)

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub PopulatePrintMenu()
        ' Builds the menu entries under the "OrderDetails.Print" key and attaches
        ' OnPrintMenuItemClick to each one.
        Globals.PopulateMenu(tsddbPrint, "OrderDetails.Print", AddressOf Me.OnPrintMenuItemClick, Nothing)
    End Sub

    ''' <summary>
    ''' F3, F5 and F12 are consumed here, and all other keys are marked unhandled so that normal
    ''' processing continues. The form sees these keys while a child control has focus only if
    ''' KeyPreview is set.
    ''' </summary>
    Private Sub frmOrder_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        'Real-time barcode scanning.
        If e.KeyCode = Keys.F3 Then
            'Stock picker directly from stock item barcode
            Dim frm As New frmOrderStockPicker
            ' The picker is told whether this is a trade sale before it opens.
            frm.TradeMode = cbTradeSale.Checked
            If frm.ShowDialog = DialogResult.OK Then
                AddItemBySKU(frm.SKU, False)
            End If
            ' Forms shown with ShowDialog are not disposed when they close, so the picker is
            ' released explicitly whatever the result.
            frm.Dispose()

            e.Handled = True

        ElseIf e.KeyCode = Keys.F5 Then
            'Take Customers
            ShowCustomerPicker()

            e.Handled = True

        ElseIf e.KeyCode = Keys.F12 Then
            'Take Monies
            Try
                ' The click handler is called directly with no EventArgs, and any error it raises
                ' is shown as a plain message so the key press does not crash the form.
                tsbTakeMonies_Click(Me, Nothing)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            e.Handled = True

        Else
            e.Handled = False
        End If
    End Sub

    Private Sub InitialiseDMS()
        ' The setting is read again on every call, so a change made in Options takes effect the
        ' next time this runs.
        DocumentManagementEnabled = IXTETOR.Config.DocumentManagementEnabled()

        If Not DocumentManagementEnabled Then
            tpDocuments.Enabled = False
            ' When disabled, the tab is greyed out and filled with a label that tells the user
            ' where to turn the feature on.
            Dim lbl As New Label With {.Name = "lblEnableDMS", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}
            lbl.Text = "Enable the Document Management System to start storing documents against orders, purchases, customer and suppliers." & vbNewLine & vbNewLine &
                "Tools > Options > General > Document Management"
            tpDocuments.Controls.Add(lbl)
        Else
            tpDocuments.Enabled = True
            ' Clearing the tab removes the disabled-state label before the browser is embedded.
            tpDocuments.Controls.Clear()

            DocumentForm = New frmDocumentBrowser
            ' A Form must be non-top-level before it can be added to another control's collection,
            ' which is why this line comes before the Add call.
            DocumentForm.TopLevel = False
            DocumentForm.DocumentBrowserMode = frmDocumentBrowser.DocumentBrowserModes.dbmOrders

            tpDocuments.Controls.Add(DocumentForm)
            DocumentForm.Dock = DockStyle.Fill

            DocumentForm.Show()

            ' Loads the documents only after the browser has been shown.
            PopulateDMS()
        End If
        ' The flag is set in both branches, so the tab counts as initialised even when the feature
        ' is disabled.
        DMSTabInitialised = True
    End Sub
    Private Sub InitialiseTabs()
    End Sub
    Private Sub InitialiseInternalNotes()
        ' With no private comments the add-note panel is offered. Otherwise the tab gets image 0
        ' and the panel is hidden.
        If String.IsNullOrEmpty(Order.PrivateComments) Then
            pnAddInternalNote.Visible = True
        Else
            tpInternalNotes.ImageIndex = 0
            pnAddInternalNote.Visible = False
        End If
    End Sub
    Private Sub InitialiseTax()
        ' The tax labels and the price calculator share one visibility setting. Because of the
        ' override below, they end up visible when the user is registered or when the order's
        ' items carry VAT.
        If IsVatRegistered Then
            lblVATTag.Visible = True
            lblVAT.Visible = True
            lblSubTotalTag.Visible = True
            lblSubTotal.Visible = True
            tsbPriceCalculator.Visible = True
        Else
            'Hide VAT info
            lblVATTag.Visible = False
            lblVAT.Visible = False
            lblSubTotalTag.Visible = False
            lblSubTotal.Visible = False
            tsbPriceCalculator.Visible = False
        End If

        'If the user is NOT VAT registered but the Order has VAT, ensure to show the VAT/subtotal fields.
        If _UserIsNotVATRegdButOrderItemsHaveVAT Then
            lblVATTag.Visible = True
            lblVAT.Visible = True
            lblSubTotalTag.Visible = True
            lblSubTotal.Visible = True
            tsbPriceCalculator.Visible = True
        End If
    End Sub
    Private Sub InitialiseStockControl()
        ' Allocations are only viewable in automatic stock control mode, and the tooltip there
        ' mentions both free and on-hand levels.
        If StockControlMode = StockControlModes.scmAutomatic Then
            tsbRefreshStockLevels.ToolTipText = "Refresh Free/On Hand stock levels"
            tsbViewAllocations.Visible = True
        Else
            tsbRefreshStockLevels.ToolTipText = "Refresh stock levels"
            tsbViewAllocations.Visible = False
        End If
    End Sub
    Private Sub InitialiseScreenScaling()
        'DataGridViewRow.Height must be multiplied by the current screen scaling.
        DataGrid1.RowHeadersWidth = CInt(25 * gScreenScaling)
        With DataGrid1.RowTemplate
            ' This multiplies the template's current height, so calling it twice would compound
            ' the scaling. It must also run before rows are created, since existing rows keep
            ' their height.
            .Height *= gScreenScaling
        End With
    End Sub
    Private Sub PopulateJobHours()
        ' The same user list feeds the dropdown and JobHoursUsersList.
        JobHoursUsersList = IXTETOR.Users.List(True)

        'Populate the user dropdown
        ddlJobHoursUsers.DataSource = JobHoursUsersList
        ddlJobHoursUsers.DisplayMember = "Username"
        ddlJobHoursUsers.ValueMember = "UserId"

        'Clear the grid
        dgvJobHours.DataSource = Nothing

        'Wrap the job hours in a DT for binding
        JobHours = IXTETOR.Orders.Hours.List(OrderNo)
        dtJobHours = ToDataTable(JobHours)

        'Check whether this is a new order. Note - editing or cancelling an order causes a new frmOrder instance being shown.
        If FormCreateReason = FormCreateReasons.fcrEdit Then
            'Do not use dt.Clear(); otherwise, you'll clear rows without tracking
            'the fact they've been cleared; hence they won't be deleted from the DB when the Order is saved/dt.ApplyChanges()
            'is called.
            If dtJobHours Is Nothing Then
                ' If the conversion gives Nothing, an empty table shaped by InitialisedJobHours
                ' takes its place.
                dtJobHours = New DataTable
                InitialisedJobHours(dtJobHours)
            End If
            dtJobHours.AcceptChanges()
        Else
            ' A new order discards whatever was loaded and starts with an empty, shaped table.
            dtJobHours = New DataTable
            InitialisedJobHours(dtJobHours)
        End If
        ' DataTable is a reference type, so _OriginalJobHours and dtJobHours are the same table
        ' object, not a copy.
        _OriginalJobHours = dtJobHours

        'Bind the DTG
        dgvJobHours.AutoGenerateColumns = False
        dgvJobHours.DataSource = dtJobHours
        dgvJobHours.Columns(0).DataPropertyName = PropName(Of Nullable(Of Integer))(Function() JobHours(0).UserId)
        dgvJobHours.Columns(1).DataPropertyName = PropName(Of Nullable(Of DateTime))(Function() JobHours(0).ClockOnTime)
        dgvJobHours.Columns(2).DataPropertyName = PropName(Of Nullable(Of DateTime))(Function() JobHours(0).ClockOffTime)

        ' The total is calculated once the table is bound, so it reflects the rows the grid shows.
        CalculateJobHoursTotal()

        JobHoursInitalised = True
    End Sub
    Private Sub PopulateOrderTypes()
        ' DataSource is set before ValueMember and DisplayMember, and both come from PropName so
        ' that renaming a property keeps the binding in step.
        cbxOrderTypes.DataSource = OrderTypes
        cbxOrderTypes.ValueMember = PropName(Of Integer)(Function() OrderTypes(0).OrderTypeId)
        cbxOrderTypes.DisplayMember = PropName(Of String)(Function() OrderTypes(0).Description)
    End Sub

    Private Sub PopulateOrderStatus()
        cbxStatus.DataSource = OrderStatuses
        cbxStatus.DisplayMember = PropName(Of String)(Function() OrderStatuses(0).Name)
        cbxStatus.ValueMember = PropName(Of Integer)(Function() OrderStatuses(0).StatusId)
    End Sub
    Private Sub PopulatePaymentHistory()
        Try
            ' Only Sale payments for this order are listed.
            _PaymentsReceived = IXTETOR.Payments.PaymentsReceivedList(OrderNo, IXTETOR.Payments.PaymentType.Sale)

            dgvPayments.AutoGenerateColumns = False
            ' The ten designer columns are mapped by position. Reordering the columns in the
            ' designer would therefore change which property each column shows.
            dgvPayments.DataSource = _PaymentsReceived

            dgvPayments.Columns(0).DataPropertyName = IXTETOR.Helpers.PropName(Of Integer)(Function() _PaymentsReceived(0).PaymentId)
            dgvPayments.Columns(1).DataPropertyName = IXTETOR.Helpers.PropName(Of Date)(Function() _PaymentsReceived(0).PaymentDate)
            dgvPayments.Columns(2).DataPropertyName = IXTETOR.Helpers.PropName(Of Decimal)(Function() _PaymentsReceived(0).MoneyTotalOrder)
            dgvPayments.Columns(3).DataPropertyName = IXTETOR.Helpers.PropName(Of String)(Function() _PaymentsReceived(0).PaymentMethod)
            dgvPayments.Columns(4).DataPropertyName = IXTETOR.Helpers.PropName(Of String)(Function() _PaymentsReceived(0).AccountDescription)
            dgvPayments.Columns(5).DataPropertyName = IXTETOR.Helpers.PropName(Of String)(Function() _PaymentsReceived(0).TransactionRef)
            dgvPayments.Columns(6).DataPropertyName = IXTETOR.Helpers.PropName(Of String)(Function() _PaymentsReceived(0).Comments)
            dgvPayments.Columns(7).DataPropertyName = IXTETOR.Helpers.PropName(Of Integer)(Function() _PaymentsReceived(0).PaymentAccountId)
            dgvPayments.Columns(8).DataPropertyName = IXTETOR.Helpers.PropName(Of Integer)(Function() _PaymentsReceived(0).PaymentMethodId)
            dgvPayments.Columns(9).DataPropertyName = IXTETOR.Helpers.PropName(Of String)(Function() _PaymentsReceived(0).PaymentMethodType)

        Catch ex As Exception
            ' If loading fails, the user is shown a message and the grid keeps whatever it had
            ' before.
            MessageBox.Show("Could not load payment history - " & ex.Message, "Payment History", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub PopulatePaymentTerms()
        ddlPaymentTerms.DataSource = PaymentTerms
        ddlPaymentTerms.ValueMember = PropName(Of Integer)(Function() PaymentTerms(0).PaymentTermsId)
        ddlPaymentTerms.DisplayMember = PropName(Of String)(Function() PaymentTerms(0).Description)
    End Sub
    Private Function HasTaxChanged() As Boolean
        Try
            Dim taxHasChanged As Boolean = False

            'Check if this Order has already been completed.
            'If so, then the VAT rate or USVR status must not be updated
            If IsOrderComplete And IsOrderInvoiced Then
                ' An order that is both complete and invoiced always returns False, which keeps
                ' its tax settings fixed.
                Return taxHasChanged
            End If

            ' This call's return value is not used here. Only HasVATRegistrationStatusChanged
            ' decides the result.
            HasTaxRateChanged()

            'Check the user's VATReg Status and the the Order's VAT Status for changes
            If HasVATRegistrationStatusChanged() Then
                taxHasChanged = True
            End If

            'Return result
            Return taxHasChanged
        Catch ex As Exception
        End Try
    End Function
    Private Sub UpdateCommentsCharsLeft()
        ' Example: with 12 characters typed, the label reads "Max 50 chars - 38 left".
        lblCommentsCharsLeft.Text = "Max 50 chars - " & CStr(50 - txtComments.TextLength) & " left"
    End Sub

    Private Sub ConfigureScheduleTab()
        'pnSchedule2
        If IXTETOR.Config.OrderSchedule2Enabled Then
            'configure the schedule2 gbx
            lblDate2.Text = IXTETOR.Config.OrderSchedule2GroupBoxName

            Dim schedule2ShowDate = IXTETOR.Config.OrderSchedule2ShowDate
            Dim schedule2ShowTime = IXTETOR.Config.OrderSchedule2ShowTime
            Dim schedule2ShowDuration = IXTETOR.Config.OrderSchedule2ShowDuration

            dtDate2.Visible = schedule2ShowDate
            lblDate2.Visible = schedule2ShowDate
            dtTime2.Visible = schedule2ShowTime
            lblTime2.Visible = schedule2ShowTime
            nudDuration2.Visible = schedule2ShowDuration
            lblDuration2.Visible = schedule2ShowDuration
            lblHrs2.Visible = schedule2ShowDuration

            'Set default value for Date2
            dtDate2.Value = Now
        Else
            dtDate2.Visible = False
            lblDate2.Visible = False
            dtTime2.Visible = False
            lblTime2.Visible = False
            nudDuration2.Visible = False
            lblDuration2.Visible = False
            lblHrs2.Visible = False
        End If

        'pnSchedule1
        Dim schedule1ShowDuration As Boolean = IXTETOR.Config.OrderSchedule1ShowDuration
        Dim schedule1ShowTime As Boolean = IXTETOR.Config.OrderSchedule1ShowTime

        ' Schedule 1's date field is always visible; only its time and duration controls depend on
        ' config.
        dtTime.Visible = schedule1ShowTime
        lblTime.Visible = schedule1ShowTime
        nudDuration.Visible = schedule1ShowDuration
        lblDuration.Visible = schedule1ShowDuration
        lblHrs.Visible = schedule1ShowDuration

        lblDate.Text = IXTETOR.Config.OrderSchedule1GroupBoxName()
        dtTime.Visible = schedule1ShowTime
        nudDuration.Visible = schedule1ShowDuration

        ' Schedule setup also embeds the task list, and the flag is set only after both are done.
        InitTaskScheduler()
        ScheduleTabInitialised = True
    End Sub
    ''' <summary>
    ''' The two Try blocks are separate, so a failure while listing users still lets the assignment
    ''' step run against whatever items were added.
    ''' </summary>
    Private Sub PopulateJobAssignmentListView()
        Dim lvi As ListViewItem

        Try
            'Clear the listview
            lvAssignUsers.Items.Clear()

            'Populate the current users list
            For Each u As IXTETOR.db.User In IXTETOR.Users.List(True)
                lvi = New ListViewItem
                lvi.Text = u.UserName
                ' The Tag holds the UserId, which UpdateJobAssignments converts back with CInt.
                lvi.Tag = u.UserId
                lvi.UseItemStyleForSubItems = False

                lvAssignUsers.Items.Add(lvi)
            Next

            lvAssignUsers.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Try
            'Select each job assignee
            Dim assignedUsers As List(Of IXTETOR.Orders.Assignments.AssignedUser) = Orders.Assignments.List(_OrderNo)

            For Each assignedUser As Orders.Assignments.AssignedUser In assignedUsers
                For Each item As ListViewItem In lvAssignUsers.Items
                    ' A user is checked only when their id appears among the order's assignees.
                    ' Each match is also recorded in _OriginalJobAssignments, which is the
                    ' baseline UpdateJobAssignments compares against.
                    If item.Tag = assignedUser.Userid Then
                        item.Checked = True
                        _OriginalJobAssignments.Add(item.Tag)
                    End If
                Next
            Next

            'Check if ALL users are assigned, hence also selected select checkbox
            Dim allAssigned As Boolean = True

            For Each item As ListViewItem In lvAssignUsers.Items
                If item.Checked = False Then
                    allAssigned = False
                End If
            Next

            cbSelectAllAssignedUsers.Checked = allAssigned

            ' The flag is set only when the assignments loaded without error.
            JobAssignmentsTabInitialised = True
        Catch ex As Exception
            MessageBox.Show("Could not get job assignments" & vbCrLf & vbCrLf &
                            ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub UpdateJobAssignments()
        'Add/remove job assignments
        Try
            ' Each item is synchronised on its own: the stored assignment is written only when it
            ' differs, and a history entry is logged only when the item's state differs from
            ' _OriginalJobAssignments.
            For Each lvi As ListViewItem In lvAssignUsers.Items
                If lvi.Checked Then
                    If Orders.Assignments.IsAssigned(_OrderNo, CInt(lvi.Tag)) = False Then
                        Orders.Assignments.Assign(_OrderNo, CInt(lvi.Tag))
                    End If

                    'Check against the original assignment data
                    If _OriginalJobAssignments.Contains(lvi.Tag) = False Then
                        ' The item is added to the baseline when it is logged, so calling this
                        ' again does not log the same assignment twice.
                        _OriginalJobAssignments.Add(lvi.Tag)
                        History.JobAssignmentEvent(gCurrentUser.PelviriaUserId, gCurrentUser.PelviriaUsername & " assigned job to " & lvi.Text, Global.IXTETOR.History.HistoryEventType.htInformation, _OrderNo)
                    End If
                Else
                    If Orders.Assignments.IsAssigned(_OrderNo, CInt(lvi.Tag)) Then
                        Orders.Assignments.Unassign(_OrderNo, CInt(lvi.Tag))
                    End If

                    'Check against the original assignment data
                    If _OriginalJobAssignments.Contains(lvi.Tag) Then
                        ' The same rule applies to unassignments: the item leaves the baseline
                        ' when it is logged.
                        _OriginalJobAssignments.Remove(lvi.Tag)
                        History.JobAssignmentEvent(gCurrentUser.PelviriaUserId, gCurrentUser.PelviriaUsername & " unassigned " & lvi.Text & " from job", Global.IXTETOR.History.HistoryEventType.htInformation, _OrderNo)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    Private Sub ToggleDiscountItems()
        Try
            Dim discountRowFound As Boolean
            'Assume the discount row will not be found
            If DataGrid1.Columns.Contains("StockCode") Then
                discountRowFound = False

                'Assumption; d-item discount is hidden.
                _IsDiscountsVisible = False

                If DataGrid1.Rows.Count > 0 Then
                    DataGrid1.Rows(0).Cells(0).Selected = True

                    'Loop all visible rows and check if it's the (discount) line item. If so, toggle it's visibility.
                    For Each row As DataGridViewRow In DataGrid1.Rows
                        ' A StockCode of -100 marks the discount line. Such rows take the
                        ' visibility in _IsDiscountsVisible, which was just set to False.
                        If row.Cells("StockCode").Value = -100 Then
                            row.Visible = _IsDiscountsVisible
                            discountRowFound = True
                        End If
                    Next

                    'If no discount condition has been applied to this order, do not show the discount toggle.
                    If discountRowFound Then
                        ' The discount labels and the toggle button appear only when the order has
                        ' a discount row. With an empty grid their visibility is left as it was.
                        lblDiscount.Visible = True
                        lblDiscountTag.Visible = True
                        tsbDiscountToggle.Visible = True
                    Else
                        'The discount row was not found.
                        lblDiscount.Visible = False
                        lblDiscountTag.Visible = False
                        tsbDiscountToggle.Visible = False
                    End If
                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub InitTaskScheduler()
        ' Any previous task form is removed before a new one is embedded, so only one task form
        ' sits in the panel.
        pnTaskScheduler.Controls.Clear()

        TasksForm = New frmTasks
        TasksForm.TopLevel = False
        TasksForm.TaskSchedulerMode = frmTasks.TaskSchedulerModes.tsmOrders
        ' OrderId is set only for positive order numbers, so an order without a number keeps the
        ' task form's default.
        If _OrderNo > 0 Then
            TasksForm.OrderId = _OrderNo
        End If

        pnTaskScheduler.Controls.Add(TasksForm)
        TasksForm.Dock = DockStyle.Fill

        TasksForm.Show()

        'Check permissions for add/edit/remove/close/cancel task
        If Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_TASK_SCHEDULER") = False Then
            TasksForm.Enabled = False
        End If
    End Sub
    Private Sub UpdateLastModified()
        Dim lastModifiedValue As Object = Orders.LastModified(OrderNo())
        ' Nothing means no timestamp has been stored yet, so one is written and then read back to
        ' fill _LastModified.
        If IsNothing(lastModifiedValue) Then
            'This indicates that the entity has not been saved yet / has no last modified value
            Orders.UpdateLastModified(OrderNo())
            _LastModified = Orders.LastModified(OrderNo())
        Else
            _LastModified = lastModifiedValue.ToString
        End If
    End Sub
    Private Sub PopulateCustomer()
        _CustomerId = Order.CustomerId
        ' An empty email is replaced by placeholder text, which then appears as the link text.
        _CustomerEmail = IIf(OrderCustomer.Email = String.Empty, "No email address", OrderCustomer.Email)
        _CustomerFullName = FormatCustomerName(OrderCustomer.Title, OrderCustomer.Company, OrderCustomer.FirstName, OrderCustomer.Surname)
        _CustomerNo = OrderCustomer.CustomerNo
        ' The customer number at load time is kept in _OriginalCustomerNo, which later changes to
        ' _CustomerNo leave untouched.
        _OriginalCustomerNo = _CustomerNo

        lnkCustomerEmail.Text = _CustomerEmail
        lblCustomer.Text = _CustomerFullName

    End Sub
End Class
