' Handles the order form's document folders, loading of new and existing orders, loyalty-point
' lines and payment plans. On save, HandleDocumentManagementChanges compares the comments and
' customer captured by InitEditOrder with the current order and renames or moves the order's
' folder to match, returning False to halt when the user cancels or an error occurs. Loyalty-point
' lines are rows whose stock code is -100; they are removed and rebuilt together in
' _dtOrderDetails. DoPaymentPlans records plan changes in PaymentPlanIdToBeDeleted,
' PaymentPlanCreated and PaymentPlanIdCommitted, which the two delete routines read to decide
' whether a stored plan must be removed.
Imports AquilaControls
Imports System.Windows.Forms
Imports System.IO
Imports Pelviria.Classes
Imports Pelviria.Pro.WPF.Views.Orders.OrderEditor
Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails
Imports Pelviria.WPF.Framework.Interfaces
Imports IXTETOR.DAL
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.Classes.Orders
Imports Pelviria.Pro.WPF.ViewModels.Finance.PaymentPlans
Imports Pelviria.Pro.WPF.Views
Imports Pelviria.Pro.WPF.Views.Finance.PaymentPlans
Imports Pelviria.Pro.WPF.Views.ViewFactory
Imports IXTETOR.DAL.Interfaces
Imports IXTETOR.Helpers
Imports IXTETOR.Payments
Imports Unity

Partial Public Class OrderForm
    Inherits DpiAwareForm

#Region " Variable Declarations "

#End Region

#Region " Documents Tab "

    ''' <summary>
    ''' Returns True to let the save continue and False when the user cancels a retry prompt or an
    ''' unexpected error occurs. The comments are handled first, then the customer, so a folder
    ''' whose comments and customer both changed is first renamed and then moved using its new name.
    ''' </summary>
    Private Function HandleDocumentManagementChanges() As Boolean
        Try
            HandleDocumentManagementChanges = True
            If IXTETOR.Config.DocumentManagementEnabled Then
                ' A new order has no folder yet, so there is nothing to rename or move.
                If FormCreateReason = FormCreateReasons.fcrNew Then
                    Return True
                End If

                ' -999 stays in place when no original customer id was recorded; it is only
                ' replaced when one exists.
                Dim originalCustomerNo As Integer = -999
                If Not _originalCustomerId = -999 Then
                    originalCustomerNo = IXTETOR.Customers.CustomerNo(_originalCustomerId, Nothing)
                End If

                Dim orderCustomerNo As Integer = IXTETOR.Customers.CustomerNo(_order.DbOrder.CustomerId, Nothing)

                If Not _originalComments = _order.DbOrder.Comments Then
                    Dim safeOriginalComments As String = IXTETOR.Helpers.SafeFilePath(_order.DbOrder.Comments)

                    If originalCustomerNo = -1 Then Return True

                    ' The old folder name comes from the comments held when editing began, with
                    ' every character that is not a word character, whitespace, @ or - stripped
                    ' out. For example, order 1234 with comments "Kitchen/Bath #2" gives "1234 -
                    ' KitchenBath 2" under the original customer's root folder.
                    Dim oldFolderName As String = CustomerRootFolderPath(originalCustomerNo) & "\" & _order.DbOrder.OrderNo.ToString & " - " & System.Text.RegularExpressions.Regex.Replace(If(_originalComments, String.Empty), "[^\w\s@-]", "")

                    ' With no folder under the old name there is nothing to rename, and the
                    ' customer check below still runs.
                    If IO.Directory.Exists(oldFolderName) Then

                        If MessageBox.Show("The order comments have been changed and there is a folder for this order that has the order comments as part of its path." & vbNewLine2 &
                            "Would you like to rename the folder to match the new comments?" & vbNewLine2 &
                            "If you choose Yes (recommended) the folder will be renamed and still accessible from Pelviria." & vbNewLine2 &
                            "If you choose No the folder will retain the old name and will no longer be accessible from Pelviria.", "Order Folder Name change",
                            MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Return True
                        End If

                        ' This holds only a name, not a path, because RenameDirectory keeps the
                        ' folder in its current parent. Despite the variable name, the value comes
                        ' from the current comments.
                        Dim newFolderName As String = _order.DbOrder.OrderNo & " - " & safeOriginalComments
                        Dim loop1 As Boolean = True
                        ' The loop repeats until the rename succeeds or the user picks Cancel, so
                        ' locked files can be closed and the rename tried again.
                        While loop1
                            Try
                                FileIO.FileSystem.RenameDirectory(oldFolderName, newFolderName)
                                loop1 = False
                                ' A successful rename leaves the loop, so the customer move below
                                ' can still run in the same call.
                                Exit While
                            Catch ex As IO.IOException
                                If MessageBox.Show("Could not rename order folder. This can happen if someone has files within the folder open in another application." & vbNewLine2 &
                                                   "Close any open files and retry.", "Cannot Rename Folder", MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Cancel Then
                                    ' Cancel stops the save: the folder keeps its old name.
                                    Return False
                                End If
                            End Try
                        End While
                    End If
                End If

                If originalCustomerNo <> orderCustomerNo Then
                    ' This name matches the folder as it stands after any rename above, because it
                    ' is built from the current comments.
                    Dim safeOriginalComments As String = IXTETOR.Helpers.SafeFilePath(_order.DbOrder.Comments)

                    If originalCustomerNo = -1 Then Return True

                    Dim originalCustomerOrderFolder As String = CustomerRootFolderPath(originalCustomerNo)

                    ' An empty root path means there is no location for the customer's orders, so
                    ' no move is attempted.
                    If originalCustomerOrderFolder = String.Empty Then
                        Return True
                    End If

                    Dim oldFolderName As String = originalCustomerOrderFolder & "\" & _order.DbOrder.OrderNo.ToString & " - " & safeOriginalComments

                    If IO.Directory.Exists(oldFolderName) Then

                        If MessageBox.Show("The customer for this order has changed and there is a folder for the order located under the old customers folder." & vbNewLine2 &
                             "Would you like to move the folder for this order to be under the new customer?" & vbNewLine2 &
                             "If you choose Yes (recommended) the folder will be moved and still accessible from Pelviria." & vbNewLine2 &
                             "If you choose No the folder will retain the old name and will no longer be accessible from Pelviria.", "Order Folder Move", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Return True
                        End If

                        'create new customer folder if it doesnt exist
                        Dim newCustomerFolder As String = CustomerRootFolderPath(orderCustomerNo)
                        ' CreateDirectory does nothing if the folder already exists, so the new
                        ' customer's root folder is always in place before the move.
                        Directory.CreateDirectory(newCustomerFolder)

                        Dim loop1 As Boolean = True
                        While loop1
                            Try
                                ' The target keeps the same "OrderNo - comments" leaf name and
                                ' only the parent customer folder changes.
                                Directory.Move(oldFolderName, CustomerRootFolderPath(orderCustomerNo) & "\" & _order.DbOrder.OrderNo.ToString & " - " & safeOriginalComments)
                                loop1 = False
                                ' A successful move ends the whole method with True, because
                                ' nothing remains to process.
                                Return True
                            Catch ex As IO.IOException
                                If MessageBox.Show("Could not move order folder. This can happen if someone has files within the folder open in another application." & vbNewLine2 &
                                                   "Close any open files and retry.", "Cannot Move Folder",
                                                    MessageBoxButtons.RetryCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Cancel Then
                                    Return False
                                End If
                            End Try
                        End While
                    End If
                End If
            End If


        Catch ex As Exception
            ' Any other failure is shown to the user and the method returns False, so the caller
            ' can stop the save.
            MessageBox.Show("Error renaming order folder." & vbNewLine2 & ex.Message)
            HandleDocumentManagementChanges = False
        End Try

    End Function

    Private Sub OnDocumentAdded() Handles _documentForm.OnDocumentAdded
        If _documentForm.HasFiles Then
            ' Image 3 marks the Documents tab as having files, and -1 in the delete handler
            ' removes the mark once the last file is gone.
            tpDocuments.ImageIndex = 3
        End If
    End Sub

    Private Sub OnDocumentDeleted() Handles _documentForm.OnDocumentDeleted
        If Not _documentForm.HasFiles Then
            tpDocuments.ImageIndex = -1
        End If
    End Sub

#End Region


#Region " Initialisation "
    ''' <summary>
    ''' Writes the milliseconds since the previous call and then restarts sw, so each message shows
    ''' the time taken by one step rather than a running total.
    ''' </summary>
    Private Sub LogTime(ByVal message As String)
        Console.WriteLine($"{message} - {sw.ElapsedMilliseconds}")
        sw.Restart()
    End Sub

    ''' <summary>
    ''' Loads an existing order and binds it to the form. It then records the values that save-time
    ''' checks compare against and finally clears OrderHasChanges, so changes made during setup do
    ''' not count as user edits.
    ''' </summary>
    Private Sub InitEditOrder()
        Try
            Dim sws As New Stopwatch()
            sws.Start()

            Me.Cursor = Cursors.WaitCursor

            Text = "Edit Order No. " & OrderNo
            _text = Text

            ' Loaded through the context the save uses, so that Update finds it tracked.
            _order.DbOrder = IXTETOR.Orders.Order(OrderNo, _orderContext)
            _orderCustomer = IXTETOR.Customers.Customer(If(_order.DbOrder.CustomerId, -1), Nothing)

            ' The flag is set only while BindToOrder runs and is cleared straight after.
            _disableDataGridChangeEvents = True
            BindToOrder()
            _disableDataGridChangeEvents = False

            ' These originals are captured after binding so that they reflect the stored order.
            ' HandleDocumentManagementChanges later compares the comments and customer id against
            ' the current order.
            _originalPaidStatus = _order.DbOrder.Paid
            cbTradeSale.Checked = _order.DbOrder.UseTradeMargins
            _originalComments = _order.DbOrder.Comments
            _originalCustomerId = _order.DbOrder.CustomerId
            ' An order with no payment terms gets the first entry of _paymentTerms, which must
            ' hold at least one entry. That value also becomes the original, so the default alone
            ' does not look like a change.
            If _order.DbOrder.PaymentTermsId IsNot Nothing Then
                _originalPaymentTerms = _order.DbOrder.PaymentTermsId
            Else
                _order.DbOrder.PaymentTermsId = _paymentTerms(0).PaymentTermsId
                _originalPaymentTerms = _order.DbOrder.PaymentTermsId
            End If

            PopulateCustomer()

            ShowHideDiscountTotals()
            InitialiseInvoicedCheckBox()
            UpdateTitleText()
            InitialiseReadOnlyMode()
            InitialiseScheduledTab()
            InitialiseInternalNotes()
            PopulatePaymentHistory()
            InitialiseBillingTab()

            ' A null AutoPurchase is stored as False so that the menu item's Checked state can be
            ' assigned from it.
            If _order.DbOrder.AutoPurchase Is Nothing Then
                _order.DbOrder.AutoPurchase = False
            End If

            EnableAutoPurchaseMenuItem.Checked = _order.DbOrder.AutoPurchase

            ddlTaxCalculationMode.SelectedValue = _order.DbOrder.TaxCalculationMethod

            UpdateTotals()

            ' An order that is loaded counts as committed, so neither plan-deletion routine acts
            ' until DoPaymentPlans clears this flag.
            PaymentPlanIdCommitted = True
            If _order.DbOrder.PaymentPlanId IsNot Nothing Then
                PaymentPlansButton.Enabled = True
                DisableInvoicedAndPaidControls()
            End If

            If _order.DbOrder.VatReturnId IsNot Nothing Then
                'Existing Invoiced Vat Return
                cbInvoiced.Enabled = False
                dtInvoiced.Enabled = False
            End If

            ' Cleared last so that every assignment made above is not mistaken for an edit.
            OrderHasChanges = False

        Catch ex As Exception
            If IXTETOR.Exceptions.IsIXTETORException(ex) AndAlso IXTETOR.Exceptions.ExceptionType(ex) Is GetType(IXTETOR.Exceptions.IXTETOROptimisticConcurrencyViolationException) Then
                MessageBox.Show("The order has been modified by someone else since you started editing it." & vbNewLine2 & "Could not save changes to product.", "Optimistic Concurrency")
            Else
                MessageBox.Show(ex.Message)
            End If
        Finally
            ' The cursor is reset in Finally so it returns to normal whether loading succeeded or
            ' failed.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds an unsaved order with defaults and binds it. When a customer number was passed in, it
    ''' then applies that customer's payment terms and trade setting.
    ''' </summary>
    Private Sub InitNewOrder()
        Try
            Text = "New Order"
            _text = Text

            Dim defaultStatus As Integer = IXTETOR.Orders.DefaultStatus(Nothing)

            ' PaymentTermsId starts at 1 and is replaced below when a customer is supplied.
            ' DateOrdered is set to the current time only when the default status counts as
            ' active.
            _order.DbOrder = New IXTETOR.db.Order With {
                .StatusId = defaultStatus,
                .DatePlaced = Now,
                .DateOrdered = IIf(IXTETOR.Orders.Statuses.IsActive(defaultStatus, Nothing), Now, Nothing),
                .Invoiced = False,
                .Paid = False,
                .RaisedBy = gCurrentUser.PelviriaUserId,
                .PaymentTermsId = 1,
                .OrderTypeId = IXTETOR.Config.Orders.ShopSaleTypeId,
                .UseTradeMargins = False,
                .TaxCalculationMethod = IXTETOR.Config.Finance.DefaultTaxCalculationMode
            }

            ddlTaxCalculationMode.SelectedValue = _order.DbOrder.TaxCalculationMethod

            'if data raised from CRM set the orders' customer before binding
            'so that payment terms on order defaults to customers default
            'BindToOrder is not raising the DefaultPaymentTerms so this hack sets the correct default...
            BindToOrder()

            ' Only positive customer numbers are used; otherwise the customer fields and original
            ' payment terms are reset to their blank values.
            If RaiseNewOrderCustomerNo > 0 Then
                If _documentForm IsNot Nothing Then
                    _documentForm.CustomerNo = RaiseNewOrderCustomerNo
                End If

                _orderCustomer = IXTETOR.Customers.ActiveCustomer(RaiseNewOrderCustomerNo, Nothing)

                PrimeOrderForCustomer(_orderCustomer)

                ' The customer's default terms win; without one, the first entry in _paymentTerms
                ' is used, as when editing.
                If _orderCustomer.DefaultPaymentTerms IsNot Nothing Then
                    _order.DbOrder.PaymentTermsId = _orderCustomer.DefaultPaymentTerms
                Else
                    _order.DbOrder.PaymentTermsId = _paymentTerms(0).PaymentTermsId
                End If

                If _orderCustomer.TradeAccount.GetValueOrDefault Then
                    cbTradeSale.Checked = True
                End If
            Else
                _originalPaymentTerms = 1
                _customerId = 0
                _customerNo = 0
            End If


            ' The status is read from the combo box after BindToOrder, so it reflects the bound
            ' default status.
            _originalOrderStatus = cbxStatus.SelectedValue
            EnableAutoPurchaseMenuItem.Checked = IXTETOR.Config.PurchasesAutoPurchaseEnabled
            ' The order's AutoPurchase follows the configured default through the menu item, so
            ' the two start in agreement.
            _order.DbOrder.AutoPurchase = EnableAutoPurchaseMenuItem.Checked

            UpdateTotals()

            pnAddInternalNote.Visible = True
            OrderHasChanges = False

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uses Or rather than OrElse, so every check is evaluated even after an earlier one is True.
    ''' The table and job-hour checks compare current data with the copies taken at load.
    ''' </summary>
    Private Function DataChanged() As Boolean
        If OrderHasChanges = True Or _orderDetailsProductsView.ViewModel.HasChanges Or
            Not IXTETOR.Helpers.Equals(_dtOrderDetails, _originalOrderDetails) Or _assignedUsersChanged Or
            _internalNotesChanged Or _allocationsChanged Or Not IXTETOR.Helpers.Equals(_dtJobHours, _originalJobHours) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Adds one loyalty-point line to the grid table, copying its stock code, quantity, prices,
    ''' status and tax from the given OrderDetail. The line gets a fixed description, blank comments
    ''' and spare fields, and is marked as not allocatable.
    ''' </summary>
    Private Sub AddLoyaltyPointLineItemToDataTable(ByVal orderDetail As IXTETOR.db.OrderDetail)
        Dim dtrNewOrderDetail As DataRow = _dtOrderDetails.NewRow

        dtrNewOrderDetail.Item("StockCode") = orderDetail.Sku
        dtrNewOrderDetail.Item("Quantity") = orderDetail.Qty
        dtrNewOrderDetail.Item("OrderNo") = OrderNo
        dtrNewOrderDetail.Item("UnitPrice") = orderDetail.UnitPrice
        dtrNewOrderDetail.Item("Comments") = String.Empty
        dtrNewOrderDetail.Item("BuyPrice") = orderDetail.BuyPrice
        dtrNewOrderDetail.Item("StatusId") = orderDetail.StatusId
        dtrNewOrderDetail.Item("ElementDescription") = "Loyalty Points Discount"
        dtrNewOrderDetail.Item("TaxId") = orderDetail.TaxId
        dtrNewOrderDetail.Item("TaxRate") = orderDetail.TaxRate
        dtrNewOrderDetail.Item("Spare") = String.Empty
        dtrNewOrderDetail.Item("Allocatable") = False

        ' The flag is set before Rows.Add, so it is already True when the row is added.
        _newItemDraggedToOrder = True
        _dtOrderDetails.Rows.Add(dtrNewOrderDetail)
    End Sub

    Private Sub RemoveLoyaltyPointsRowsFromDataTable()
        ' The loop runs backwards because deleting a row that was added and never saved removes it
        ' from the collection, which would shift the later indices of a forward loop.
        For ix As Integer = _dtOrderDetails.Rows.Count - 1 To 0 Step -1
            ' Rows already marked Deleted are skipped first: reading a field of a deleted DataRow
            ' throws, so the RowState test must come before the stock code test.
            If Not _dtOrderDetails.Rows(ix).RowState = DataRowState.Deleted AndAlso _dtOrderDetails.Rows(ix).Item("StockCode") = -100 Then
                _dtOrderDetails.Rows(ix).Delete()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Clears every loyalty-point line and then adds one row for each OrderDetail returned by the
    ''' discount calculation for this order and amount.
    ''' </summary>
    Private Sub ReApplyLoyaltyPointsHiddenProductsToDataTable(ByVal loyaltyPointsDiscountAmount As Decimal)
        RemoveLoyaltyPointsRowsFromDataTable()

        Dim pointsProducts As List(Of IXTETOR.db.OrderDetail) = IXTETOR.Discount.LoyaltyPoints.ApplyLoyaltyDiscountToOrder(OrderNo, loyaltyPointsDiscountAmount, True, Nothing)

        For Each orderDetail As IXTETOR.db.OrderDetail In pointsProducts
            AddLoyaltyPointLineItemToDataTable(orderDetail)
        Next
        ' The totals are taken from the line view model, so it reloads the saved lines with the loyalty lines among them.
        _orderDetailsProductsView.ViewModel.LoadDataFromModel()
    End Sub

    ''' <summary>
    ''' Deducts from the customer the points this order earned. It does nothing when loyalty points
    ''' are turned off or the stored order has no customer.
    ''' </summary>
    Private Sub DeleteAllLoyaltyPoints()
        If Not IXTETOR.Config.DiscountLoyaltyPointsEnabled Then Exit Sub

        Dim customerId As Integer = IXTETOR.Orders.CustomerId(OrderNo, Nothing)
        If customerId <= 0 Then Exit Sub

        Dim loyaltyPointsPerPoundValue As Decimal = IXTETOR.Config.DiscountLoyaltyPointsPerPoundValue
        Dim loyaltyPointsDeductionFixed As Integer = 0

        ' The figures come from the stored order, not from the form, so edits that have not been
        ' saved do not affect the deduction.
        Dim totalExTaxThatAttractedLoyaltyPoints As Decimal = IXTETOR.Orders.Total(OrderNo, Nothing)

        For Each orderDetail As IXTETOR.db.OrderDetail In IXTETOR.Orders.OrderDetails.List(OrderNo, Nothing)
            ' Each line adds a fixed number of points per unit. For example, a product worth 5
            ' points with a quantity of 3 adds 15.
            loyaltyPointsDeductionFixed += IXTETOR.Products.LoyaltyPoints(orderDetail.Sku, Nothing) * orderDetail.Qty.Value()
        Next

        ' A total of 50 at a per-pound value of 2 gives 100, and adding 15 fixed points gives 115.
        ' Convert.ToInt32 rounds any fraction to the nearest integer, with halves going to the
        ' even number.
        Dim loyaltyPointsDeduction As Integer = System.Convert.ToInt32((totalExTaxThatAttractedLoyaltyPoints * loyaltyPointsPerPoundValue) + loyaltyPointsDeductionFixed)
        IXTETOR.Discount.LoyaltyPoints.DeductPoints(IXTETOR.Customers.CustomerNo(customerId, Nothing), loyaltyPointsDeduction, Nothing)
    End Sub

    ''' <summary>
    ''' Counts the grid lines that are not loyalty-point lines. It returns 0 when the view, its view
    ''' model or its list of lines is missing.
    ''' </summary>
    Private Function NonLoyaltyProductsCount() As Integer
        If _orderDetailsProductsView?.ViewModel?.OrderDetails Is Nothing Then Return 0

        Dim nonLoyaltyProducts As Integer = 0
        For Each orderDetailViewModel As IOrderDetail In _orderDetailsProductsView.ViewModel.OrderDetails
            If orderDetailViewModel.Sku = -100 Then Continue For
            nonLoyaltyProducts += 1
        Next

        Return nonLoyaltyProducts
    End Function

#End Region


    Private Sub PaymentPlansButton_Click(sender As Object, e As EventArgs) Handles PaymentPlansButton.Click
        DoPaymentPlans()
    End Sub

    Private Sub tsbPaymentPlan_Click(sender As Object, e As EventArgs) Handles tsbPaymentPlan.Click
        DoPaymentPlans()
    End Sub

    ''' <summary>
    ''' Checks that the user has permission, that the order is saved, and that its totals are
    ''' present and non-zero. It then opens the plan dialog with the current plan id, or 0 for a new
    ''' plan, and updates the order to reflect the result.
    ''' </summary>
    Private Sub DoPaymentPlans()
        If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_USER_CREATE_ORDER_PAYMENT_PLAN") Then
            MessageBox.Show("You do not have permission to create or edit payment plans." & vbNewLine2, "No Permission", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        ' An OrderNo of 0 means the order has not been applied yet, and a plan cannot be tied to
        ' it.
        If OrderNo = 0 Then
            MessageBox.Show("Please apply changes to this order before creating a payment plan.", "Apply Changes", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        ' Totals are required because the dialog is passed their values; a null total means no
        ' products have been priced.
        If _order.DbOrder.NetTotal Is Nothing OrElse _order.DbOrder.TaxTotal Is Nothing OrElse _order.DbOrder.GrossTotal Is Nothing Then
            MessageBox.Show("Please add some products to this order before creating a payment plan.", "Add Products", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        If _order.DbOrder.NetTotal = 0 OrElse _order.DbOrder.GrossTotal = 0 Then
            MessageBox.Show("Cannot create a payment plan for a zero value order.", "Zero Value Order", MessageBoxButtons.OK, MessageBoxIcon.Stop)
            Exit Sub
        End If

        Dim viewFactory As IViewFactory = IoC.Container.Resolve(Of IViewFactory)()

        Dim paymentPlanView As PaymentPlanView = viewFactory.CreatePaymentPlanView(If(_order.DbOrder.PaymentPlanId, 0), OrderNo, _order.DbOrder.NetTotal.Value, _order.DbOrder.TaxTotal.Value, _order.DbOrder.GrossTotal.Value, IXTETOR.Config.Finance.IsVATRegistered, 0)
        ' ShowDialog returns a Boolean?, and a null result is treated as False, so nothing changes
        ' unless the dialog confirms.
        Dim paymentPlanViewResult As Boolean? = paymentPlanView.ShowDialog()
        If paymentPlanViewResult Then
            ' A confirmed dialog marks the plan as uncommitted until the order is saved, which
            ' allows the delete routines to act.
            PaymentPlanIdCommitted = False
            ' A returned id of 0 means no plan remains. The previous plan id, or 0 if there was
            ' none, is queued for deletion and the order is unlinked from it.
            If paymentPlanView.PaymentPlanViewModel.PaymentPlanId = 0 Then
                PaymentPlanIdToBeDeleted = If(_order.DbOrder.PaymentPlanId, 0)

                _order.DbOrder.PaymentPlanId = Nothing

                'Reenable invoiced and paid controls on close dialog with no plan params set
                EnableInvoicedAndPaidControls()
            Else
                ' A different id means the dialog created a new plan. This flag is what lets the
                ' cancel routine remove that plan if the order is never saved.
                If paymentPlanView.PaymentPlanViewModel.PaymentPlanId <> If(_order.DbOrder.PaymentPlanId, 0) Then
                    PaymentPlanCreated = True
                    PaymentPlansButton.Enabled = True
                End If
                ' Using -1 for a null id guarantees a difference whenever the order had no plan,
                ' so the new id is always assigned in that case.
                If If(_order.DbOrder.PaymentPlanId, -1) <> paymentPlanView.PaymentPlanViewModel.PaymentPlanId Then _order.DbOrder.PaymentPlanId = paymentPlanView.PaymentPlanViewModel.PaymentPlanId

                ' The current plan id is recorded here so that a cancel before saving can find it.
                PaymentPlanIdToBeDeleted = _order.DbOrder.PaymentPlanId

                DisableInvoicedAndPaidControls()

                Dim paymentPlansLogic As IPaymentPlansLogic = IoC.Container.Resolve(Of IPaymentPlansLogic)()
                ' The order counts as invoiced only when every instalment is invoiced, and it
                ' takes the date of the last instalment's invoice. Otherwise both the flag and the
                ' date are cleared.
                If paymentPlansLogic.PaymentPlanAllInvoiced(paymentPlanView.PaymentPlanViewModel.PaymentPlanId) Then
                    _order.DbOrder.Invoiced = True
                    _order.DbOrder.DateInvoiced = paymentPlansLogic.PaymentPlanLastInstalmentInvoiceDate(paymentPlanView.PaymentPlanViewModel.PaymentPlanId)
                Else
                    _order.DbOrder.Invoiced = False
                    _order.DbOrder.DateInvoiced = Nothing
                End If
            End If

            PopulatePrintMenu()
            UpdatePaidStatus()
        End If
    End Sub

    Private Sub DeletePaymentPlanIfPendingDeletion()
        ' Acts only when a plan id is pending and has not been committed. Instalments are deleted
        ' before the plan itself, and the pending id is reset to 0 so that a second call does
        ' nothing.
        If PaymentPlanIdToBeDeleted = 0 OrElse PaymentPlanIdCommitted Then Exit Sub

        Dim instalmentsRepository As IInstalments = IoC.Container.Resolve(Of IInstalments)()
        For Each instalment As IXTETOR.db.Instalment In instalmentsRepository.Get(PaymentPlanIdToBeDeleted)
            instalmentsRepository.Delete(instalment)
        Next

        Dim paymentPlansRepository As IPaymentPlans = IoC.Container.Resolve(Of IPaymentPlans)()
        paymentPlansRepository.Delete(PaymentPlanIdToBeDeleted)

        PaymentPlanIdToBeDeleted = 0
    End Sub

    Private Sub DeletePaymentPlanIfUserCancelledBeforeSavingOrder()
        ' Like the pending-deletion routine, but it also requires that the dialog created the plan
        ' in this session, so a plan that existed beforehand is never removed here.
        If PaymentPlanIdToBeDeleted = 0 OrElse PaymentPlanIdCommitted OrElse Not PaymentPlanCreated Then Exit Sub

        Dim instalmentsRepository As IInstalments = IoC.Container.Resolve(Of IInstalments)()
        For Each instalment As IXTETOR.db.Instalment In instalmentsRepository.Get(PaymentPlanIdToBeDeleted)
            instalmentsRepository.Delete(instalment)
        Next

        Dim paymentPlansRepository As IPaymentPlans = IoC.Container.Resolve(Of IPaymentPlans)()
        paymentPlansRepository.Delete(PaymentPlanIdToBeDeleted)

        PaymentPlanIdToBeDeleted = 0
    End Sub

    ''' <summary>
    ''' Loads this order's sale payments into dgvPayments and maps grid columns 0 to 9 to property
    ''' names by position. The order of the designer's columns must therefore match the order of
    ''' these assignments.
    ''' </summary>
    Private Sub PopulatePaymentHistory()
        Try
            _paymentsReceived = IXTETOR.Payments.PaymentsReceivedList(OrderNo, IXTETOR.Payments.PaymentType.Sale, Nothing)

            dgvPayments.AutoGenerateColumns = False
            dgvPayments.DataSource = _paymentsReceived

            dgvPayments.Columns(0).DataPropertyName = IXTETOR.Helpers.PropName(Function() _paymentsReceived(0).PaymentId)
            dgvPayments.Columns(1).DataPropertyName = IXTETOR.Helpers.PropName(Function() _paymentsReceived(0).PaymentDate)
            dgvPayments.Columns(2).DataPropertyName = IXTETOR.Helpers.PropName(Function() _paymentsReceived(0).MoneyTotalOrder)
            dgvPayments.Columns(3).DataPropertyName = IXTETOR.Helpers.PropName(Function() _paymentsReceived(0).PaymentMethod)
            dgvPayments.Columns(4).DataPropertyName = IXTETOR.Helpers.PropName(Function() _paymentsReceived(0).AccountDescription)
            dgvPayments.Columns(5).DataPropertyName = IXTETOR.Helpers.PropName(Function() _paymentsReceived(0).TransactionRef)
            dgvPayments.Columns(6).DataPropertyName = IXTETOR.Helpers.PropName(Function() _paymentsReceived(0).Comments)
            dgvPayments.Columns(7).DataPropertyName = IXTETOR.Helpers.PropName(Function() _paymentsReceived(0).PaymentAccountId)
            dgvPayments.Columns(8).DataPropertyName = IXTETOR.Helpers.PropName(Function() _paymentsReceived(0).PaymentMethodId)
            dgvPayments.Columns(9).DataPropertyName = IXTETOR.Helpers.PropName(Function() _paymentsReceived(0).PaymentMethodType)
        Catch ex As Exception
            ' A load failure is reported to the user but is not rethrown, so the rest of
            ' InitEditOrder goes on.
            MessageBox.Show("Could not load payment history - " & ex.Message, "Payment History", MessageBoxButtons.OK, MessageBoxIcon.Stop)
        End Try
    End Sub

    End Class
