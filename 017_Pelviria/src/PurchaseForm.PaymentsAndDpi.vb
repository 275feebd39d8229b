' Handles the money side of a purchase: payment plans, the supplier invoice date and payment due
' date, the paid checkbox and cashbook payments, receiving items, window close, and DPI scaling.
' The _initialised flag is cleared while code sets control values, so that handlers such as the
' invoice date and paid checkbox handlers ignore those changes. _originalInvoiceDate and
' _originalPaidStatus hold the last accepted values, used to detect a change and to roll one back,
' and _purchaseHasChanged marks unsaved edits. Deleting payments from the cashbook first runs a
' reconciliation check and then a VAT return check, and either one can stop the deletion.
Imports System.Data.SqlClient
Imports IXTETOR
Imports System.ComponentModel
Imports IXTETOR.ENUMS
Imports IXTETOR.Config
Imports IXTETOR.db
Imports IXTETOR.Suppliers
Imports Pelviria.Classes
Imports Unity

Partial Public Class PurchaseForm
    Inherits DpiAwareForm

    'Used in change detection

    ' Payment Plan

    Private Sub DoPaymentPlan()
        ' Four guards run in order: a supplier must be set, the user needs the plan permission,
        ' the purchase must have a number, and its gross total must be non-zero. Each failed guard
        ' shows a message and returns before any dialog opens.
        If _supplier Is Nothing Then
            MessageBox.Show(
                "You need to assign a supplier to this purchase before you can create a payment plan.",
                "No Supplier", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        If Not IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_USER_CREATE_PURCHASE_PAYMENT_PLAN") Then
            MessageBox.Show("You do not have permission to create or edit payment plans.", "No Permission",
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' The message asks the user to apply changes first, so a PurchaseNo of 0 is treated as a
        ' purchase that has no stored number yet.
        If PurchaseNo = 0 Then
            MessageBox.Show("Please apply changes to this purchase before creating a payment plan.", "Apply Changes",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        If _purchaseGrossTotal = 0 Then
            MessageBox.Show("Cannot create a payment plan for a zero value purchase.", "Zero Value Purchase",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        ' The current plan id (0 when the purchase has none), the net, tax and gross totals, and
        ' the VAT-registered setting seed the payment plan view.
        Dim viewFactory = Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.Views.ViewFactory.IViewFactory)()
        Dim paymentPlanView = viewFactory.CreatePaymentPlanView(If(_purchase.PaymentPlanId, 0), PurchaseNo, _purchaseNetTotal,
                                                                _purchaseTaxTotal, _purchaseGrossTotal,
                                                                Global.IXTETOR.Config.Finance.IsVATRegistered, 0)

        ' ShowDialog returns a nullable Boolean. Only an explicit True goes on; Nothing or False
        ' leaves the purchase untouched.
        Dim result = paymentPlanView.ShowDialog()
        If result IsNot Nothing AndAlso result Then
            PaymentPlanIdCommitted = False

            Dim selectedPaymentPlanId = paymentPlanView.PaymentPlanViewModel.PaymentPlanId

            ' A selected id of 0 means the user removed the plan. The old id (0 if there was none)
            ' is kept in PaymentPlanIdToBeDeleted, the link is cleared, and the invoiced and paid
            ' controls are enabled again.
            If selectedPaymentPlanId = 0 Then
                PaymentPlanIdToBeDeleted = If(_purchase.PaymentPlanId, 0)
                _purchase.PaymentPlanId = Nothing
                EnableInvoicedAndPaidControls()
            Else
                ' Nothing is read as 0 here, so a first plan counts as created. Example: no
                ' current plan and a selected id of 7 gives 7 <> 0, which sets PaymentPlanCreated
                ' and enables the button.
                If selectedPaymentPlanId <> If(_purchase.PaymentPlanId, 0) Then
                    PaymentPlanCreated = True
                    PaymentPlansButton.Enabled = True
                End If

                ' Nothing is read as -1 here, so a purchase with no plan is given the selected id.
                If If(_purchase.PaymentPlanId, -1) <> selectedPaymentPlanId Then
                    _purchase.PaymentPlanId = selectedPaymentPlanId
                End If
                PaymentPlanIdToBeDeleted = _purchase.PaymentPlanId.Value

                ' The invoiced and paid controls stay disabled while a plan is attached to the
                ' purchase.
                DisableInvoicedAndPaidControls()

                Dim paymentLogic = Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.Classes.Orders.IPaymentPlansLogic)()
                ' If every instalment is invoiced, the invoice date becomes the last instalment's
                ' invoice date; otherwise it is cleared. Setting the picker raises ValueChanged,
                ' and its handler recomputes the due date when _initialised is True.
                If paymentLogic.PaymentPlanAllInvoiced(selectedPaymentPlanId) = True Then
                    dtSupplierInvoiceDate.Value = paymentLogic.PaymentPlanLastInstalmentInvoiceDate(
                        selectedPaymentPlanId)
                Else
                    dtSupplierInvoiceDate.Value = Nothing
                End If
            End If

            ' Any accepted dialog marks the purchase as changed, including one that leaves the
            ' plan id the same.
            _purchaseHasChanged = True
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the payment due date from the invoice date and the selected payment term. It also
    ''' rejects date changes on a purchase that has no supplier.
    ''' </summary>
    Private Sub dtSupplierInvoiceDate_ValueChanged(sender As Object, e As EventArgs) _
        Handles dtSupplierInvoiceDate.ValueChanged

        ' _initialised is False during loading and while code sets values, so those changes are
        ' ignored here.
        If Not _initialised Then Return

        ' Cleared so that resetting the picker below does not run this handler again; each return
        ' path sets it back to True.
        _initialised = False

        Dim hasChanged = False

        ' Both dates are nullable, so they are compared with Object.Equals, which also handles
        ' Nothing. Setting a first date or clearing one therefore counts as a change here.
        If Not Object.Equals(dtSupplierInvoiceDate.Value, _originalInvoiceDate) Then
            hasChanged = True
        End If

        ' Without a supplier, any change is rejected and the picker is put back to its original
        ' value. An unchanged value falls through.
        If _supplier Is Nothing Then
            'Check to see if the value has updated.
            If hasChanged Then
                MessageBox.Show(
                    "You need to assign a supplier to this purchase before you can change the invoiced date.",
                    "No Supplier", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                dtSupplierInvoiceDate.Value = _originalInvoiceDate
                _initialised = True
                Return
            End If
        End If

        ' Due date = invoice date + the term's PaymentDays. Example: an invoice dated 10 March
        ' with a 30-day term gives 9 April. If the picker holds no date or no term is selected,
        ' the purchase dates and _originalInvoiceDate are left as they were.
        If IsDate(dtSupplierInvoiceDate.Value) AndAlso cbxPaymentTerms.SelectedItem IsNot Nothing Then
            Dim days = CType(cbxPaymentTerms.SelectedItem, PaymentTerm).PaymentDays
            Dim paymentDueDate As Date = DateAdd(DateInterval.Day, days, CDate(dtSupplierInvoiceDate.Value))

            _purchase.DateInvoiced = dtSupplierInvoiceDate.Value
            _purchase.DatePaymentDue = paymentDueDate
            ' Becomes the new baseline for the next change comparison.
            _originalInvoiceDate = dtSupplierInvoiceDate.Value
        End If

        _initialised = True
    End Sub

    Private Sub tsbReceivePurchase_Click(sender As Object, e As EventArgs) Handles tsbReceivePurchase.Click
        ' Items can be received only while the status combo's selected value equals the on-order
        ' status.
        If cbxStatus.SelectedValue <> SysDbPurchaseStatusOnOrder Then
            System.Windows.MessageBox.Show("You cannot receive items onto a purchase unless its status is 'On Order'.",
                            "Cannot Receive Items", System.Windows.MessageBoxButton.OK, System.Windows.MessageBoxImage.Stop)
            Return
        End If

        ReceivePurchase()
    End Sub

    Private Sub ReceivePurchase()
        ' The resolved interface is cast to the concrete ViewFactory to create the receiver view.
        ' The view is given the products view model and the form's window handle as an Integer.
        Dim viewFactory = CType(Pro.WPF.IoC.Container.Resolve(Of Pro.WPF.Views.ViewFactory.IViewFactory)(),
                                Pro.WPF.Views.ViewFactory.ViewFactory)
        Dim view = viewFactory.CreatePurchaseReceiverView(_purchaseDetailsProductsView.ViewModel, CInt(Handle))
        view.ShowDialog()
    End Sub

    ''' <summary>
    ''' Detaches the form's handlers from the products view model and its status state machine, so
    ''' they no longer call into the closed form. Then it saves the window location, size and state,
    ''' and flags that settings have been saved.
    ''' </summary>
    Private Sub PurchaseForm_Closed(sender As Object, e As System.EventArgs) Handles Me.Closed
        RemoveHandler _purchaseDetailsProductsView.ViewModel.OnLineItemPriceChanged, AddressOf LineItemPriceChanged
        RemoveHandler _purchaseDetailsProductsView.ViewModel.OnKeyUp, AddressOf OnViewModelKeyUp

        RemoveHandler _purchaseDetailsProductsView.ViewModel.StatusStateMachine.OnOrdered, AddressOf OnOrdered
        RemoveHandler _purchaseDetailsProductsView.ViewModel.StatusStateMachine.OnReceived, AddressOf OnReceived

        My.Settings.frmPurchaseWindowLocation = Me.Location
        My.Settings.frmPurchaseWindowSize = Me.Size
        My.Settings.frmPurchaseWindowsettingsSavedForFirstTime = True
        My.Settings.frmPurchaseWindowState = Me.WindowState
    End Sub

    ''' <summary>
    ''' Tells the view model that the window is closing before the Closed handler detaches events.
    ''' </summary>
    Private Sub PurchaseForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        _purchaseDetailsProductsView.ViewModel.WindowClosing = True
    End Sub

    ''' <summary>
    ''' Before the form has been shown, a DPI change is only logged; scaling runs only once
    ''' _formShown is True.
    ''' </summary>
    Private Sub PurchaseForm_DpiChanged(sender As Object, e As DpiChangedEventArgs) Handles Me.DpiChanged
        Pro.WPF.ViewModels.Debugging.Tracer.Log("PurchaseForm_DpiChanged()",
                                                "C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro\Purchases\PurchaseForm.vb",
                                                NameOf(PurchaseForm_DpiChanged), 2618)
        Pro.WPF.ViewModels.Debugging.Tracer.Log(($"   Old DPI:{e.DeviceDpiOld}, New DPI:{e.DeviceDpiNew}"),
                                                "C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro\Purchases\PurchaseForm.vb",
                                                NameOf(PurchaseForm_DpiChanged), 2619)
        If _formShown Then
            Pro.WPF.ViewModels.Debugging.Tracer.Log("   _formShown is true - DoDpiScaling()",
                                                    "C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro\Purchases\PurchaseForm.vb",
                                                    NameOf(PurchaseForm_DpiChanged), 2624)
            DoDpiScaling(e.DeviceDpiOld, e.DeviceDpiNew)
        End If
    End Sub

    Protected Overrides Sub DoDpiScaling(oldDpiScaling As Integer, newDpiScaling As Integer)
        Pro.WPF.ViewModels.Debugging.Tracer.Log("DoDpiScaling()",
                                                "C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro\Purchases\PurchaseForm.vb",
                                                NameOf(DoDpiScaling), 2637)

        ' The ratio of new DPI to old DPI. Example: moving from 96 to 144 gives 1.5.
        Dim scalingFactor As Single = CSng(newDpiScaling / oldDpiScaling)

        DoWpfUsercontrolsDpi(scalingFactor)
        DoInfoPanelViewDpi(scalingFactor)

        ' Force layout since we are borrowing this thread.
        ' This will prevent other threads from halting our work here.
        PerformLayout()

        ' BeginInvoke queues AfterDpiChange on the UI thread, so it runs after the current message
        ' and the forced layout above have finished.
        BeginInvoke(New System.Action(AddressOf AfterDpiChange))
    End Sub

    ''' <summary>
    ''' Only logs here; it is the queued step that runs after scaling.
    ''' </summary>
    Protected Overrides Sub AfterDpiChange()
        Pro.WPF.ViewModels.Debugging.Tracer.Log("AfterDpiChange()",
                                                "C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro\Purchases\PurchaseForm.vb",
                                                NameOf(AfterDpiChange), 2663)
    End Sub

    Private Sub DoInfoPanelViewDpi(scalingFactor As Single)
    End Sub

    Private Sub DoWpfUsercontrolsDpi(scalingFactor As Single)
        Pro.WPF.ViewModels.Debugging.Tracer.Log("DoWpfUsercontrolsDpi()",
                                                "C:\projects\Pelviria\Version 4\Dev\WinForms\Pelviria Pro\Purchases\PurchaseForm.vb",
                                                NameOf(DoWpfUsercontrolsDpi), 2696)
        ' We assume that the WPF controls are using a monitor Dpi aware scaling.

        Dim useControl = TryCast(PurchaseDetailsWpfElementHost.Child,
                                 Pro.WPF.Views.Purchases.PurchaseEditor.PurchaseDetailsProductsView)
        ' The scale is FontSize / (DeviceDpi / dpiScale), applied to both axes as a WPF
        ' LayoutTransform. Example: at DeviceDpi 96 and FontSize 12 the divisor is about 11 and
        ' the scale about 1.09. Nothing happens if the host's child is not the products view.
        If useControl IsNot Nothing Then
            Dim dpiScale = 8.727273!
            Dim scaleFactor As Single
            scaleFactor = DeviceDpi / dpiScale
            scaleFactor = useControl.FontSize / scaleFactor
            useControl.LayoutTransform = New System.Windows.Media.ScaleTransform(scaleFactor, scaleFactor)
        End If
    End Sub

    ''' <summary>
    ''' _initialised stays False while the tab is set up and the grid filled, so control events
    ''' raised meanwhile are ignored.
    ''' </summary>
    Private Sub InitalisePaymentHistory()
        _initialised = False

        ' Only users with the accounts permission get the payment tab enabled and the history
        ' loaded. For everyone else the tab is disabled and the grid is not filled.
        If IXTETOR.Users.Permissions.IsGranted(gCurrentUser.PelviriaUserId, "ALLOW_ACCESS_ACCOUNTS") Then
            tpPayment.Enabled = True
            tpPayment.ToolTipText = String.Empty

            'resize the payment grid column widths
            For Each dgvColumn As DataGridViewColumn In dgvPayments.Columns
                ' Widths are multiplied in place, so every call scales them again from their
                ' current width.
                dgvColumn.Width *= gScreenScaling
            Next
            PopulatePaymentHistory()
        Else
            tpPayment.Enabled = False
        End If

        _initialised = True
    End Sub

    ''' <summary>
    ''' Acts only when the purchase has cashbook payments and the paid box has gone from a ticked
    ''' baseline to unticked. After the user agrees, it deletes every payment of the purchase unless
    ''' a reconciliation or VAT prompt is declined.
    ''' </summary>
    Private Sub HandleChangesAffectingPayments()
        Try
            Dim paymentCount = IXTETOR.Payments.Count(PurchaseNo, Global.IXTETOR.Payments.PaymentType.Purchase)

            If paymentCount = 0 Then Exit Sub

            ' Builds the wording for the count: 1 gives " is 1 payment ", 3 gives " are 3 payments
            ' ".
            Dim strPayment As String = IIf(paymentCount = 1, " is 1 payment ", " are " & paymentCount & " payments ")

            If cbPaid.Checked = False And _originalPaidStatus = True Then
                If MessageBox.Show("You have unmarked this purchase as paid." & vbNewLine & vbNewLine &
                                   "There" & strPayment & "in the cashbook related to this purchase. " &
                                   "Would you like to delete the payments for this purchase from the cashbook?",
                                   "Delete Payments?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                    Windows.Forms.DialogResult.Yes Then
                    'Check reconciliation status
                    If Not DoReconciledPaymentWarning() Then
                        'Reset the checkbox if not all payments have been deleted.
                        If AllPaymentsReconciledAndComplete() Then
                            ' Reached when the reconciliation prompt is declined. The box is
                            ' ticked again only if every payment is fully reconciled; otherwise it
                            ' stays unticked and nothing is deleted.
                            cbPaid.Checked = True
                        End If

                        Exit Sub
                    End If

                    'Check VAT Return Status
                    If Not DoVatReturnPaymentWarning() Then
                        'Reset the checkbox if not all payments have been deleted.
                        If AllPaymentsOnVatReturn() = True Then
                            ' Reached when the VAT prompt is declined. The box is ticked again
                            ' only if every payment is on a VAT return.
                            cbPaid.Checked = True
                        End If

                        Exit Sub
                    End If

                    ' Deletes by purchase number and payment type. If a finance form is open, it
                    ' then reloads its payment list to show the deletion.
                    IXTETOR.Payments.Delete(PurchaseNo, Global.IXTETOR.Payments.PaymentType.Purchase)

                    'Refresh the finance form.
                    If Globals.FinanceForm IsNot Nothing AndAlso Globals.FinanceForm.IsDisposed = False Then
                        Globals.FinanceForm.LoadPayments()
                    End If
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' True only when the list is non-empty and each payment is Reconciled and not Reconciling,
    ''' with Nothing read as False. An empty list gives False, so a purchase with no payments is
    ''' never treated as locked.
    ''' </summary>
    Private Function AllPaymentsReconciledAndComplete()
        Dim payments = IXTETOR.Payments.List(PurchaseNo, Global.IXTETOR.Payments.PaymentType.Purchase)

        If payments.Count = 0 Then
            Return False
        End If

        For Each payment In payments
            If Not (payment.Reconciled.GetValueOrDefault() AndAlso Not payment.Reconciling.GetValueOrDefault()) Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' True only when the list is non-empty and each payment has a VatReturnId.
    ''' </summary>
    Private Function AllPaymentsOnVatReturn() As Boolean
        Dim payments = IXTETOR.Payments.List(PurchaseNo, Global.IXTETOR.Payments.PaymentType.Purchase)

        If payments.Count = 0 Then
            Return False
        End If

        For Each payment In payments
            If payment.VatReturnId Is Nothing Then
                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Sorts payments into two flags: the first is set by a completed reconciliation (Reconciled
    ''' True, Reconciling False), the second by one in progress (both True). Payments not reconciled
    ''' set neither flag. Completed only, both, or in-progress only shows a Yes/No prompt and
    ''' returns True on Yes. Neither returns True with no prompt.
    ''' </summary>
    Private Function DoReconciledPaymentWarning()
        Dim payments = IXTETOR.Payments.List(PurchaseNo, Global.IXTETOR.Payments.PaymentType.Purchase)

        Dim foundNotReconcilingOrReconciled = False
        Dim foundReconcilingOrReconciled = False

        For Each payment In payments
            If payment.Reconciled.GetValueOrDefault() And Not payment.Reconciling.GetValueOrDefault() Then foundNotReconcilingOrReconciled = True
            If payment.Reconciled.GetValueOrDefault() And payment.Reconciling.GetValueOrDefault() Then foundReconcilingOrReconciled = True
        Next

        If foundNotReconcilingOrReconciled And Not foundReconcilingOrReconciled Then
            Return MessageBox.Show(
                "One or more of the payments for this purchase have been reconciled and cannot be deleted." & vbNewLine &
                vbNewLine & "Would you like to delete any non-reconciled payments for this purchase from the " &
                "cashbook?", "Reconciled Payments Present", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                Windows.Forms.DialogResult.Yes

        ElseIf foundNotReconcilingOrReconciled And foundReconcilingOrReconciled Then
            Return MessageBox.Show(
                "One or more of the payments for this purchase have been reconciled and cannot be deleted." & vbNewLine &
                vbNewLine &
                "There are also one or more payments which are in the process of being reconciled." & vbNewLine &
                vbNewLine &
                "Would you like to delete any non-reconciled payments, and payments that are in the process of being " &
                "reconciled for  this purchase from the cashbook?",
                "Reconciled Payments Present", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                Windows.Forms.DialogResult.Yes

        ElseIf foundReconcilingOrReconciled And Not foundNotReconcilingOrReconciled Then
            Return MessageBox.Show(
                "One or more of the payments for this purchase are in the process of being reconciled." & vbNewLine &
                vbNewLine &
                "Would you like to delete any non-reconciled payments, and payments that are in the process of being " &
                "reconciled for  this purchase from the cashbook?",
                "Reconciled Payments Present", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                Windows.Forms.DialogResult.Yes
        ElseIf Not foundReconcilingOrReconciled And Not foundNotReconcilingOrReconciled Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns True without a prompt when no payment has a VatReturnId. Otherwise it returns True
    ''' only if the user answers Yes.
    ''' </summary>
    Private Function DoVatReturnPaymentWarning()
        Dim payments = IXTETOR.Payments.List(PurchaseNo, Global.IXTETOR.Payments.PaymentType.Purchase)

        Dim foundPaymentsOnReturn = False

        For Each payment In payments
            If payment.VatReturnId IsNot Nothing Then foundPaymentsOnReturn = True
        Next

        If foundPaymentsOnReturn Then
            Return MessageBox.Show(
                "One or more of the payments for this purchase have been included in a VAT Return and cannot be deleted." &
                vbNewLine & vbNewLine &
                "Would you like to delete any payments for this purchase that are not related to a VAT Return?",
                "Payments Part of VAT Return", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                Windows.Forms.DialogResult.Yes
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Checked already holds the new state when Click fires, so each rejection path either inverts
    ''' it or sets it back. Setting Checked in code does not raise Click again.
    ''' </summary>
    Private Sub cbPaid_Click(sender As Object, e As EventArgs) Handles cbPaid.Click
        If Not _initialised Then Exit Sub

        If _supplier Is Nothing Then
            MessageBox.Show(
                "You need to assign a supplier to this purchase before before marking this purchase as paid / unpaid.",
                "No Supplier", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cbPaid.Checked = Not cbPaid.Checked
            Exit Sub
        End If

        If PurchaseNo = 0 Then
            MessageBox.Show("Please apply changes before marking this purchase as paid / unpaid", "Apply Changes",
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cbPaid.Checked = Not cbPaid.Checked
            Exit Sub
        End If

        If cbPaid.Checked Then 'Mark Paid
            'Check to see if there are still payments to be made
            If IXTETOR.Purchases.Total(PurchaseNo) - IXTETOR.Purchases.Deposit(PurchaseNo) <> 0 Then
                If MessageBox.Show("You have marked this purchase as paid, but not all payments have been made." &
                                   vbNewLine & vbNewLine & "Do you want to mark this purchase as paid anyway?",
                                   "Not all payments made", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                    Windows.Forms.DialogResult.No Then
                    ' On a No, the box is unticked and the baseline is synced to it.
                    cbPaid.Checked = False
                    _originalPaidStatus = cbPaid.Checked
                    Exit Sub
                End If
            Else
                If MessageBox.Show("Are you sure you want to mark this purchase as paid?", "Purchase Paid",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    cbPaid.Checked = False
                    _originalPaidStatus = cbPaid.Checked
                    Exit Sub
                End If
            End If

        Else 'Mark Not Paid
            ' The count comes from the _paymentsReceived list held by the form, not from a new
            ' database query.
            If _paymentsReceived.Count > 0 Then

                'Don't allow the purchase to be unmarked as paid if all payments are reconciled.
                If AllPaymentsReconciledAndComplete() Then
                    MessageBox.Show("Cannot un-mark this purchase as paid because all payments have been reconciled.",
                                    "Cannot Change Paid Status", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    cbPaid.Checked = True
                    _originalPaidStatus = cbPaid.Checked
                    Exit Sub
                End If

                ' The message is worded for one payment or for several.
                Dim strPayment = IIf(_paymentsReceived.Count > 1,
                                     "There are " & _paymentsReceived.Count &
                                     " payments in the cashbook related to this purchase. Would you like to " &
                                     "delete the payments for this purchase from the cashbook?",
                                     "There is " & _paymentsReceived.Count &
                                     " payment in the cashbook related to this purchase. Would you like to " &
                                     "delete the payment for this purchase from the cashbook?")

                If MessageBox.Show("You have unmarked this purchase as paid." & vbNewLine & vbNewLine & strPayment,
                                   "Delete Payments", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                    Windows.Forms.DialogResult.No Then
                    cbPaid.Checked = True
                    _originalPaidStatus = cbPaid.Checked
                    Exit Sub
                End If

                'Check reconciliation status
                If Not DoReconciledPaymentWarning() Then
                    ' Unlike the check in HandleChangesAffectingPayments, declining here always
                    ' ticks the box again.
                    cbPaid.Checked = True
                    _originalPaidStatus = cbPaid.Checked
                    Exit Sub
                End If

                'Check VAT Return Status
                If Not DoVatReturnPaymentWarning() Then
                    ' After a declined VAT prompt, the box is ticked again only when every payment
                    ' is on a VAT return. The baseline follows whatever state results, and nothing
                    ' is deleted.
                    If AllPaymentsOnVatReturn() Then cbPaid.Checked = True

                    _originalPaidStatus = cbPaid.Checked
                    Exit Sub
                End If

                ' Deletes exactly the payments held in _paymentsReceived.
                IXTETOR.Payments.Delete(_paymentsReceived)
            Else
                If MessageBox.Show("Are you sure you want to un-mark this purchase as paid?", "Purchase Not Paid",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    cbPaid.Checked = True
                    _originalPaidStatus = cbPaid.Checked
                    Exit Sub
                End If
            End If
        End If

        ' Cleared while the purchase fields and date controls are updated, so events raised by
        ' those changes are ignored.
        _initialised = False

        ' Paid stamps DatePaid with the current date and time; unpaid clears it.
        If cbPaid.Checked Then
            _purchase.DatePaid = Now()
            _purchase.Paid = True
        Else
            _purchase.DatePaid = Nothing
            _purchase.Paid = False

        End If

        ' The date-paid control is enabled only while the purchase is marked paid.
        CType(dtDatePaid, Control).Enabled = cbPaid.Checked

        _originalPaidStatus = cbPaid.Checked
        _purchaseHasChanged = True
        _initialised = True

        ' The history is reloaded after the baseline and flags are updated, so the grid matches
        ' the new paid state.
        PopulatePaymentHistory()

    End Sub

    ''' <summary>
    ''' The Delete key removes the selected payment after a series of checks. A VAT return link, a
    ''' completed reconciliation, or a link to reconciliation fees blocks the delete. An in-progress
    ''' reconciliation asks for confirmation, and only non-reconciled payments get the generic
    ''' confirmation.
    ''' </summary>
    Private Sub dgvPayments_KeyUp(sender As Object, e As KeyEventArgs) Handles dgvPayments.KeyUp
        If e.KeyCode = Keys.Delete Then
            Try
                If dgvPayments.SelectedCells.Count = 0 Then
                    MessageBox.Show("Please select a transaction to delete.", "Select Payment",
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                ' The payment is looked up by the PaymentId cell of the row holding the first
                ' selected cell.
                Dim thisPayment = IXTETOR.Payments.Payment(dgvPayments.Rows(dgvPayments.SelectedCells(0).RowIndex).Cells("PaymentId").Value)

                If If(thisPayment.VatReturnId, False) Then
                    MessageBox.Show("This payment is part of a completed VAT Return and cannot be deleted.",
                                    "Delete Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' For the completed reconciliation check, Nothing in Reconciled or Reconciling is
                ' read as False.
                If thisPayment.Reconciled.GetValueOrDefault() AndAlso Not thisPayment.Reconciling.GetValueOrDefault() Then
                    MessageBox.Show("This payment is part of a completed reconciliation and cannot be deleted.",
                                    "Delete Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' In-progress means both Reconciled and Reconciling are True. Deleting such a
                ' payment takes it out of that reconciliation, so the user must confirm.
                If thisPayment.Reconciled = True AndAlso thisPayment.Reconciling = True Then
                    If MessageBox.Show("This payment is part of an in-progress reconciliation." & vbNewLine &
                                       vbNewLine & "If you delete this payment it will no longer appear in the " &
                                       "in-progress reconciliation." & vbNewLine & vbNewLine &
                                       "Are you sure you want to delete this payment?", "Delete Payment",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then _
                    Exit Sub
                End If

                If IXTETOR.Payments.IsPaymentRelatedToReconciliationFees(thisPayment.PaymentId) Then
                    MessageBox.Show(
                        "Cannot delete this payment because it is associated with account/bank fees related to an order.",
                        "Cannot Delete Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                ' Any reconciled payment that reaches this point is an in-progress one the user
                ' has already confirmed, so only non-reconciled payments get this prompt.
                If Not thisPayment.Reconciled.GetValueOrDefault() Then
                    If MessageBox.Show("Are you sure you want to delete the selected transaction?", "Confirm Delete",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                        Windows.Forms.DialogResult.No Then Exit Sub
                End If

                ' After the delete, the grid is reloaded and UpdatePaidStatus recalculates the
                ' purchase's paid state.
                IXTETOR.Payments.Delete(CInt(dgvPayments.SelectedRows(0).Cells("PaymentId").Value))

                'Refresh the payment form
                PopulatePaymentHistory()

                'Update the paid status
                UpdatePaidStatus()
            Catch ex As Exception
                ' The user sees the exception message, and the full exception text is written to
                ' the trace.
                MessageBox.Show("Could not delete transactions." & vbNewLine & vbNewLine & ex.Message,
                    "Save Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                System.Diagnostics.Trace.TraceError("frmPurchase.dgvPayments_KeyUp() - EXCEPTION: " & IXTETOR.Exceptions.ToString(ex))

            End Try
        End If
    End Sub

End Class
