Option Strict Off
Imports System.IO
Imports Pelviria.IXTETOR.Customers
Imports Pelviria.IXTETOR.Orders
Imports System.ComponentModel
Imports Pelviria.IXTETOR.Config.Orders.Payments

Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' The tab starts disabled. The invoiced permission opens only the Invoiced box and date. The
    ''' accounts permission runs second and re-enables every control, so holding both leaves all
    ''' controls on. With neither permission the tab stays disabled.
    ''' </summary>
    Private Sub InitialiseBillingTab()

        tpBilling.Enabled = False

        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_USER_SET_ORDER_INVOICED") Then

            ' Disable all the controls
            For Each ctrl As Control In tpBilling.Controls
                ctrl.Enabled = False
            Next

            'Enable the user settable Invoiced checkbox, For users without the invoiced permission, Invoiced is hidden below and
            'the order will set it automatically (UI only)
            cbInvoiced.Enabled = True

            'Make Invoiced Date editable
            dtInvoiced.Enabled = True

            'Re-enable the tab control
            tpBilling.Enabled = True
            tpBilling.ToolTipText = String.Empty

        End If

        'Uses special permission to view payment history
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_ACCOUNTS") Then
            ' Enable all the controls

            For Each ctrl As Control In tpBilling.Controls
                ctrl.Enabled = True
            Next

            'Grant access to the Billing tab
            tpBilling.Enabled = True
            tpBilling.ToolTipText = String.Empty

            For Each c As DataGridViewColumn In dgvPayments.Columns
                ' Each call multiplies the current width again, so this must run once per form.
                ' With a factor of 2, a column 100 wide becomes 200, then 400.
                c.Width = c.Width * gScreenScaling
            Next
            'Populate the payment history
            PopulatePaymentHistory()

        End If

        ' Set whether or not either permission was granted.
        PaymentTabInitialised = True

    End Sub

    Private Sub UpdateAllProductTotals()

        For Each r As DataGridViewRow In DataGrid1.Rows
            UpdateTotalColumn(r)
        Next

    End Sub

    Private Sub InitialiseInvoicedCheckBox()
        'If the order has been invoiced and the user does not have permission to update the invoiced checkbox - disable it
        If (cbInvoiced.Checked) AndAlso ((IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_ACCOUNTS") = False) And (IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_USER_SET_ORDER_INVOICED") = False)) Then
            cbInvoiced.Enabled = False
        End If
    End Sub

    Private Sub InitialiseTypesAndStatusesComboBoxes()


    End Sub

    Private Sub InitialiseReadOnlyMode()

        'If the current order status indicates that the order cannot be edited then we will make the order
        'read only.
        DataGrid1.ReadOnly = (IXTETOR.Orders.Statuses.IsInactive(CInt(cbxStatus.SelectedValue), Nothing) Or IXTETOR.Orders.Statuses.IsComplete(CInt(cbxStatus.SelectedValue), Nothing))

        cbTradeSale.Enabled = Not DataGrid1.ReadOnly

    End Sub

    Private Sub InitialiseScheduledTab()

        ' This only switches controls on. A null Scheduled counts as not scheduled.
        If Order.Scheduled Then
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

    Private Sub PopulateDMS()

        If DocumentManagementEnabled Then
            If Order.CustomerId IsNot Nothing Then
                DocumentForm.CustomerNo = IXTETOR.Customers.CustomerNo(Order.CustomerId.Value, Nothing)
                DocumentForm.OrderComments = Order.Comments
                DocumentForm.OrderNo = OrderNo
            End If
        End If

    End Sub

    Private Sub InitEditOrder()

        Try
            Me.Cursor = Cursors.WaitCursor

            Me.Text = "Edit Order No. " & OrderNo
            _Text = Text

            ' -1 stands for an order with no customer.
            OrderCustomer = IXTETOR.Customers.Customer(If(Order.CustomerId, -1), Nothing)

            UpdateLastModified()

            ' Prevent repeated totalling of the order every time customer grid data changes
            _DisableDataGridChangeEvents = True
            BindToOrder()
            BindToOrderDetails()
            LoadAllocations()
            _DisableDataGridChangeEvents = False

            LoadFreeStock()

            ' These values are taken after binding and before any user edit. The folder handling
            ' and audit compare against them.
            _OriginalComments = Order.Comments

            ' OrderTypeId, Paid and CustomerId must hold values on an existing order. A null
            ' throws here, goes to the catch below, and skips the rest of the set-up.
            _OriginalOrderType = Order.OrderTypeId.Value
            'Store the original status for audit log
            _OriginalOrderStatus = CInt(cbxStatus.SelectedValue)

            _OriginalPaidStatus = Order.Paid.Value

            OriginalComments = Order.Comments

            OriginalCustomerId = Order.CustomerId.Value

            If Order.PaymentTermsId IsNot Nothing Then
                _OriginalPaymentTerms = Order.PaymentTermsId.Value
            Else

                ' Falls back to the first payment terms entry, so PaymentTerms must not be empty.
                Order.PaymentTermsId = PaymentTerms(0).PaymentTermsId
                _OriginalPaymentTerms = Order.PaymentTermsId.Value

            End If

            PopulateCustomer()

            'Toggle the enabled state of discount items depending on the discount carriage order status
            ToggleDiscountItems()

            InitialiseInvoicedCheckBox()

            InitialiseTypesAndStatusesComboBoxes()

            UpdateTitleText()

            InitialiseReadOnlyMode()

            InitialiseScheduledTab()

            InitialiseInternalNotes()

            UpdateAllProductTotals()

            UpdateTotals()

            PopulatePaymentHistory()

            InitialiseBillingTab()

            ' Update the allocations after the order has been completely initialised
            For Each row As DataGridViewRow In DataGrid1.Rows

                Dim cea As New DataGridViewCellEventArgs(DataGrid1.Columns.Item("Quantity").Index, row.Index)
                QuantityValueChanged(cea, False)

                ProductsViewModel.UpdateAllocation(row)

            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        Finally

            Me.Cursor = Cursors.Default

        End Try

    End Sub

    Private Sub OrderPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)

        ' Any bound property change marks the order dirty. BindToOrder and InitNewOrder reset this
        ' flag after their own changes.
        OrderHasChanges = True

    End Sub

    ''' <summary>
    ''' Sets the customer, its payment terms and trade margins on the order.
    ''' </summary>
    Private Sub PrimeOrderForCustomer(Customer As IXTETOR.db.Customer)

        _CustomerId = Customer.CustomerId
        _CustomerFullName = IXTETOR.Customers.FormatCustomerName(Customer.Title, Customer.Company, Customer.FirstName, Customer.Surname)
        ' A null email also equals String.Empty here and shows the placeholder.
        If Customer.Email = String.Empty Then
            lnkCustomerEmail.Text = "No email address"
        Else
            lnkCustomerEmail.Text = Customer.Email
        End If

        ' Throws if the customer has no customer number.
        _CustomerNo = Customer.CustomerNo.Value

        lblCustomer.Text = _CustomerFullName

        'Cache internal notes if they have been changed
        If _InternalNotesChanged Then
            _InternalNotes = txtInternalNotes.Text
        End If

        Order.CustomerId = _CustomerId


        If Customer.DefaultPaymentTerms.HasValue Then
            Order.PaymentTermsId = Customer.DefaultPaymentTerms
            _OriginalPaymentTerms = Order.PaymentTermsId.Value
        End If

        ' A null TradeAccount becomes False.
        Order.UseTradeMargins = CType(IIf(Not Customer.TradeAccount.HasValue, False, Customer.TradeAccount), Boolean?)

        IXTETOR.Customers.Copy(_CustomerId, True, Nothing)

        ' Only orders in an active status mark the customer relationship active.
        If IXTETOR.Orders.Statuses.IsActive(CInt(cbxStatus.SelectedValue), Nothing) Then
            SetCustomerRelationshipToActiveByCustomerId()
        End If

        'Restore internal notes
        If _InternalNotesChanged Then
            txtInternalNotes.Text = _InternalNotes
        End If

    End Sub

    Private Sub InitNewOrder()

        Try
            Me.Text = "New Order"
            _Text = Text

            _OriginalComments = String.Empty

            ' Create a new order 
            Order = New IXTETOR.db.Order With {.StatusId = IXTETOR.Orders.DefaultStatus(Nothing),
                                           .DatePlaced = Now,
                                           .Invoiced = False,
                                           .Paid = False,
                                           .RaisedBy = gCurrentUser.PelviriaUserId,
                                           .PaymentTermsId = 1,
                                           .OrderTypeId = IXTETOR.Config.Orders.ShopSaleTypeId,
                                           .UseTradeMargins = False}

            BindToOrder()
            BindToOrderDetails()

            ' Without a customer, the id stays 0 and ValidateForm refuses to save.
            If _RaiseNewOrderCustomerNo > 0 Then

                If DocumentForm IsNot Nothing Then
                    DocumentForm.CustomerNo = _RaiseNewOrderCustomerNo
                End If

                OrderCustomer = IXTETOR.Customers.ActiveCustomer(_RaiseNewOrderCustomerNo, Nothing)

                PrimeOrderForCustomer(OrderCustomer)

                'Default payment terms to Immediate
                If OrderCustomer.DefaultPaymentTerms.HasValue Then
                    ' This replaces whatever PrimeOrderForCustomer set, falling back to the first
                    ' payment terms entry.
                    Order.PaymentTermsId = OrderCustomer.DefaultPaymentTerms
                Else
                    Order.PaymentTermsId = PaymentTerms(0).PaymentTermsId

                End If

                'Default trade sale checkbox state based on the customer
                If OrderCustomer.TradeAccount.GetValueOrDefault Then
                    cbTradeSale.Checked = True
                End If
            Else
                ' Matches the PaymentTermsId of 1 given to the new order above.
                _OriginalPaymentTerms = 1

                _CustomerId = 0
                _CustomerNo = 0
            End If

            'Store the original order status
            _OriginalOrderStatus = CInt(cbxStatus.SelectedValue)

            UpdateTotals()

            'Show internal notes option for a new order
            pnAddInternalNote.Visible = True

            ' Cleared last, so defaults and customer set-up do not count as user edits.
            OrderHasChanges = False

        Catch ex As Exception
            MessageBox.Show(ex.Message)

        End Try

    End Sub

    Private Function DataChanged() As Boolean

        ' The details and job hours tables are compared with the copies taken on load. Or
        ' evaluates every part.
        DataChanged = (OrderHasChanges Or IXTETOR.Helpers.Equals(dtOrderDetails, _OriginalOrderDetails) = False Or _AssignedUsersChanged Or _InternalNotesChanged Or _AllocationsChanged Or IXTETOR.Helpers.Equals(dtJobHours, _OriginalJobHours) = False)

    End Function

    ''' <summary>
    ''' Returns True only when something changed and every check passed. False means either nothing
    ''' to save or a failed check.
    ''' </summary>
    Private Function ValidateForm() As Boolean

        If DataChanged() Then

            'Trim off any leading/tailing spaces from the order comments
            txtComments.Text = txtComments.Text.Trim

            If txtComments.Text = String.Empty Then
                MessageBox.Show("Order comments cannot be left blank, please enter a comment for this order", "Order Comments", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                FlashCommentsTextBox()
                Return False
            End If

            ' A customer id of 0 is what InitNewOrder sets when no customer was given.
            If _CustomerId = 0 Then
                MessageBox.Show("Please select a customer for this order", "No Customer Specified", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                Return False
            End If

            ' _LastModified is set by UpdateLastModified when the order is opened. Any save since
            ' then changes the stored value. Every answer except Yes and No returns False, so the
            ' caller never writes over the other user's changes.
            If _LastModified <> IXTETOR.Orders.LastModified(OrderNo, Nothing) Then
                Dim dummy As DialogResult = MessageBox.Show("The order you are editing has changed since you opened it, most likely by another user." &
                                                            vbNewLine & vbNewLine & "You can click Yes to copy the stored order, without your changes, to a new order." & vbNewLine &
                                                            "Click No to close the order without saving. " & vbNewLine & "Or Click Cancel to carry on editing this order.", "Concurrency Violation", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Error)

                ' Yes copies the stored order to a new number and closes the form without asking
                ' again, so the edits on screen are not saved. No closes without saving.
                If dummy = DialogResult.Yes Then
                    'We will copy the order to a new number
                    Dim NewOrderNo As Integer = IXTETOR.Orders.Copy(OrderNo, gCurrentUser.PelviriaUserId, Nothing)
                    MessageBox.Show("The stored order has been copied to Order Number '" & NewOrderNo & "' and is accessible through the orders section. Your changes were not saved.", "Order Copied", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    _QuestionCloseAction = False
                    Me.Close()
                    Return False

                ElseIf dummy = DialogResult.No Then
                    'We will allow the user to close the form
                    _QuestionCloseAction = False
                    Me.Close()
                    Return False

                ElseIf dummy = DialogResult.Cancel Then
                    'Cancel the close action
                    Return False
                End If
            End If

            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' -1, -999, 0 and any negative number give an empty path. DocumentManagementRootPath must end
    ''' with a separator, since "Customers\" is joined to it directly. For example, customer 42
    ''' gives &lt;root&gt;Customers\&lt;safe name&gt; - 42.
    ''' </summary>
    Public Function CustomerRootFolderPath(ByVal CustomerNo As Integer) As String

        If CustomerNo = -1 Then
            Return String.Empty
        End If


        If CustomerNo = -999 Then
            Return String.Empty
        End If


        If CustomerNo > 0 Then

            Dim CustomerFolder As String

            'The folder name is the combination of the customer name and customer no
            CustomerFolder = IXTETOR.Helpers.SafeFilePath(IXTETOR.Customers.CustomerName(IXTETOR.Customers.ActiveId(CustomerNo, Nothing), Nothing))

            'Return the root folder path appended with the customer folder
            Return IXTETOR.Config.DocumentManagementRootPath & "Customers\" & CustomerFolder & " - " & CustomerNo.ToString
        End If

        Return String.Empty

    End Function

    ''' <summary>
    ''' Returns True to let the save go on. Returns False when the user cancels a retry or an error
    ''' occurs. New orders have no folder yet and always return True.
    ''' </summary>
    Private Function HandleDocumentManagementChanges() As Boolean

        Try

            HandleDocumentManagementChanges = True

            'Nothing to do if document management is not enabled
            If IXTETOR.Config.DocumentManagementEnabled Then

                'We ship out for new orders, they wont have a folder until the order is added
                If FormCreateReason = FormCreateReasons.fcrNew Then
                    Return True
                End If

                Dim OldCustNo As Integer = -999
                If OriginalCustomerId <> -999 Then
                    OldCustNo = IXTETOR.Customers.CustomerNo(OriginalCustomerId, Nothing)
                End If

                Dim NewCustNo = IXTETOR.Customers.CustomerNo(Order.CustomerId.Value, Nothing)

                ' The folder is looked up under the original customer, by the original comments with
                ' every character except word characters, whitespace, @ and hyphen removed. For
                ' example, "Table & chairs!" becomes "Table  chairs", with two spaces left where
                ' the ampersand was.
                If OriginalComments <> Order.Comments Then

                    Dim order_comments = IXTETOR.Helpers.SafeFilePath(Order.Comments)

                    ' A customer number of -1 skips folder handling here and in the customer move
                    ' below.
                    If OldCustNo = -1 Then
                        Return True
                    End If

                    'Has the order comments changed - 
                    Dim NewOrderFolderPath As String = CustomerRootFolderPath(OldCustNo) & "\" & Order.OrderNo.ToString & " - " & System.Text.RegularExpressions.Regex.Replace(OriginalComments, "[^\w\s@-]", "")

                    'It has -- is there an order folder that contains the original order comments in its path
                    If Directory.Exists(NewOrderFolderPath) Then

                        'Yes -- ask if the user wishes to rename the order folder to match the new order comments
                        If MessageBox.Show("The order comments have been changed and there is a folder for this order that has the order comments as part of its path." & vbNewLine & vbNewLine &
                                           "Would you like to rename the folder to match the new comments?" & vbNewLine & vbNewLine &
                                           "If you choose Yes (recommended) the folder will be renamed and still accessible from Pelviria." & vbNewLine & vbNewLine &
                                           "If you choose No the folder will retain the old name and will no longer be accessible from Pelviria.",
                                           "Order Folder Name change", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then

                            Return True

                        End If

                        'Rename the order folder to match the order comments
                        Dim RenamedOrderFolder As String = Order.OrderNo & " - " & order_comments

                        Dim KeepTrying As Boolean = True

                        ' Only IOException is retried, until the rename works or the user picks
                        ' Cancel. Any other exception falls to the outer catch and returns False.
                        While KeepTrying

                            Try
                                ' RenameDirectory takes only the new folder name, not a path, so
                                ' the folder stays under the same customer folder. The new name
                                ' uses SafeFilePath on the new comments, not the regex above.
                                FileIO.FileSystem.RenameDirectory(NewOrderFolderPath, RenamedOrderFolder)
                                KeepTrying = False
                                ' A successful rename leaves the loop, so the customer move below
                                ' then finds the folder under its new name.

                            Catch ex As System.IO.IOException

                                'Is this because someone has a file opened contained within the
                                '       order folder?
                                If MessageBox.Show("Could not rename order folder. This can happen if someone has files within the folder open in another application." & vbNewLine & vbNewLine &
                                                   "Close any open files and retry.",
                                                   "Cannot Rename Folder", MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then
                                    Return False
                                End If
                            End Try
                        End While
                    End If
                End If

                ' The old folder is found by the current comments, so it only matches a folder
                ' whose name already uses those comments.
                If OldCustNo <> NewCustNo Then

                    Dim order_comments = IXTETOR.Helpers.SafeFilePath(Order.Comments)

                    If OldCustNo = -1 Then
                        Return True
                    End If

                    Dim OldCustFolderPath = CustomerRootFolderPath(OldCustNo)
                    If OldCustFolderPath = String.Empty Then
                        Return True
                    End If

                    Dim OldOrderFolderPath As String = OldCustFolderPath & "\" & Order.OrderNo.ToString & " - " & order_comments

                    'It has -- is there an order folder that contains the original order comments in its path
                    If Directory.Exists(OldOrderFolderPath) Then

                        'Yes -- ask if the user wishes to move the order folder to match the new customer
                        If MessageBox.Show("The customer for this order has changed and there is a folder for the order located under the old customers folder." & vbNewLine & vbNewLine &
                                           "Would you like to move the folder for this order to be under the new customer?" & vbNewLine & vbNewLine &
                                           "If you choose Yes (recommended) the folder will be moved and still accessible from Pelviria." & vbNewLine & vbNewLine &
                                           "If you choose No the folder will retain the old name and will no longer be accessible from Pelviria.",
                                           "Order Folder Move", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then

                            Return True

                        End If

                        'We need to create the new customer folder as it may not exist yet
                        Directory.CreateDirectory(CustomerRootFolderPath(NewCustNo))

                        Dim KeepTrying As Boolean = True

                        While KeepTrying
                            Try
                                Directory.Move(OldOrderFolderPath, CustomerRootFolderPath(NewCustNo) & "\" & Order.OrderNo.ToString & " - " & order_comments)
                                KeepTrying = False
                                Return True
                            Catch ex As IOException

                                'Is this because someone has a file opened contained within the
                                '       order folder?
                                If MessageBox.Show("Could not move order folder. This can happen if someone has files within the folder open in another application." & vbNewLine & vbNewLine &
                                                   "Close any open files and retry.",
                                                   "Cannot Move Folder", MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning) = DialogResult.Cancel Then
                                    Return False
                                End If

                            End Try
                        End While

                    End If

                End If

            End If


        Catch ex As Exception
            MessageBox.Show("Error renaming order folder." & vbNewLine & vbNewLine & ex.Message)
            Return False
        End Try

    End Function

    Private Sub BindToOrder()
        ' Clear everything out first
        txtComments.DataBindings.Clear()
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

        txtComments.DataBindings.Add(New Binding("Text", Order, PropName(Of String)(Function() Order.Comments), True))
        cbInvoiced.DataBindings.Add(New Binding("CheckState", Order, PropName(Of Boolean?)(Function() Order.Invoiced), True))
        cbPaid.DataBindings.Add(New Binding("Checked", Order, PropName(Of Boolean?)(Function() Order.Paid), True))
        txtInternalNotes.DataBindings.Add(New Binding("Text", Order, PropName(Of String)(Function() Order.PrivateComments), True))
        dtDate2.DataBindings.Add(New Binding("Value", Order, PropName(Of DateTime?)(Function() Order.DueDate2), True))
        dtTime2.DataBindings.Add(New Binding("Value", Order, PropName(Of DateTime?)(Function() Order.DueTime2), True))
        dtDate.DataBindings.Add(New Binding("Value", Order, PropName(Of DateTime?)(Function() Order.DueDate), True))
        nudDuration2.DataBindings.Add(New Binding("Value", Order, PropName(Of Nullable(Of Decimal))(Function() Order.DueDuration2), True))
        dtTime.DataBindings.Add(New Binding("Value", Order, PropName(Of DateTime?)(Function() Order.DueTime), True))
        nudDuration.DataBindings.Add(New Binding("Value", Order, PropName(Of Nullable(Of Decimal))(Function() Order.Duration), True))
        cbScheduled.DataBindings.Add(New Binding("Checked", Order, PropName(Of Boolean?)(Function() Order.Scheduled), True))
        ddlPaymentTerms.DataBindings.Add(New Binding("SelectedValue", Order, PropName(Of Integer?)(Function() Order.PaymentTermsId), True))
        dtDateRaised.DataBindings.Add(New Binding("Value", Order, PropName(Of DateTime?)(Function() Order.DatePlaced), True))
        dtDateOrdered.DataBindings.Add(New Binding("Value", Order, PropName(Of DateTime?)(Function() Order.DateOrdered), True))
        dtDatePaid.DataBindings.Add(New Binding("Value", Order, PropName(Of DateTime?)(Function() Order.DatePaid), True))
        dtInvoiced.DataBindings.Add(New Binding("Value", Order, PropName(Of DateTime?)(Function() Order.DateInvoiced), True))
        cbTradeSale.DataBindings.Add(New Binding("CheckState", Order, PropName(Of Boolean?)(Function() Order.UseTradeMargins), True))

        cbxOrderTypes.DataBindings.Add(New Binding("SelectedValue", Order, PropName(Of Integer?)(Function() Order.OrderTypeId), True))
        cbxStatus.DataBindings.Add(New Binding("SelectedValue", Order, PropName(Of Integer?)(Function() Order.StatusId), True))

        ' Binding can raise property changes, so the dirty flag is reset afterwards.
        OrderHasChanges = False

    End Sub

    Private Sub BindToOrderDetails()

        Try
            ' The grid is detached while its columns are rebuilt, then reattached to the table.
            DataGrid1.DataSource = Nothing

            If FormCreateReason = FormCreateReasons.fcrEdit Then
                ' Only on initialisation of the Edit Order operation, we need a datatable to hold our data
                If dtOrderDetails Is Nothing Then
                    dtOrderDetails = New DataTable
                    InitialisedPurchaseDetails(dtOrderDetails)
                End If
                dtOrderDetails.AcceptChanges()
                lblDragProductsHere.Visible = False
            Else
                ' A new order always starts from an empty table.
                dtOrderDetails = New DataTable
                InitialisedPurchaseDetails(dtOrderDetails)
            End If

            InitaliseDataGridColumns()

            DataGrid1.DataSource = dtOrderDetails

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

End Class
