Imports IXTETOR.Exceptions
Imports Pelviria.WPF.Framework.Interfaces
Imports System.Threading

Partial Public Class PurchaseForm
    Inherits Classes.DpiAwareForm
    Implements Pelviria.MessageBus.IMessageBusSubscriber

    Private Delegate Sub TabInitialiser()

    ''' <summary>
    ''' Nothing is saved unless validation passes and the user confirms. A False from
    ''' HandleDocumentManagementChanges also stops the save.
    ''' </summary>
    Private Async Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Try
            If ValidateForm() Then
                If Windows.Forms.MessageBox.Show("Are you sure you want to save changes to this purchase?", "Save Changes",
                                                 MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    If Not HandleDocumentManagementChanges() Then Exit Sub
                    If Await SaveChanges() Then

                        _initialised = False 'These next few lines cause event handlers to fire on the individual controls on the form.
                        InitTaskScheduler()
                        ' A failure here is reported and traced but not rethrown, so payment
                        ' history and tasks still refresh and _initialised is restored.
                        Try
                            InitEditPurchase()
                        Catch ex As Exception
                            MessageBox.Show($"btnApply_Click - InitEditPurchase() Threw exception!: {IXTETOR.Exceptions.ToString(ex)}")
                            Trace.TraceError($"btnApply_Click - InitEditPurchase() Threw exception!: {IXTETOR.Exceptions.ToString(ex)}")
                        End Try
                        PopulatePaymentHistory()
                        If _taskSchedulerEnabled Then
                            _tasksForm.PurchaseId = PurchaseNo
                            _tasksForm.InitControls()
                        End If
                        ' This is set back only after every refresh step, including the tasks
                        ' form.
                        _initialised = True

                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Returns False only when a save error was shown to the user, so the caller skips its refresh.
    ''' A DBConcurrencyException is swallowed and still returns True.
    ''' </summary>
    Private Async Function SaveChanges() As Task(Of Boolean)
        Try
            If _purchaseHasChanged Then
                'Save main purchase...
                If Reason = Globals.FormCreateReasons.fcrEdit Then
                    'Update purchase
                    IXTETOR.Purchases.Update(_purchase, _purchaseContext)
                Else
                    'Add purchase
                    _purchaseContext = IXTETOR.RenvaTraConnector.ContextWithTracking(Nothing)
                    ' Once added, the purchase switches to edit mode so later saves update it
                    ' instead of adding it again.
                    PurchaseNo = IXTETOR.Purchases.Add(_purchase, _purchaseContext)
                    Reason = Globals.FormCreateReasons.fcrEdit
                End If
            End If

            'Save purchase details list...
            If _purchaseDetailsProductsView.ViewModel.HasChanges Then
                ' These run only when the details grid reports changes.
                HandleItemReceivedChanges()
                UpdateTotals()
            End If

            ' This runs on every save, whatever the change flags say.
            HandleChangesAffectingPayments()

            If Globals.PurchasesForm IsNot Nothing AndAlso Not Globals.PurchasesForm.IsDisposed Then
                Globals.PurchasesForm.ResetListView() 'This triggers a refresh of the purchases list on the main purchase screen.
            End If

            UpdatePurchaseAssignments() 'Handle situation whereby job is assigned to an employee.

            ' A change to either assignments or the purchase posts the notification. Only the
            ' assignment flag is cleared here.
            If _assignedUsersChanged Or _purchaseHasChanged Then
                _messageBus.PostNotification("JobAssignmentsChangedMessage", Nothing)
                _assignedUsersChanged = False
            End If

            'Record that the payment plan id has been committed. If PaymentPlanIdCommitted is not true then a prompt will be raised
            'when the purchase is closed asking if the user is sure he wants to delete the purchase.
            If _purchase.PaymentPlanId.HasValue AndAlso _purchase.PaymentPlanId <> 0 Then
                PaymentPlanIdCommitted = True
            End If

            DeletePaymentPlanIfPendingDeletion()

            ' The details view model is saved last, after all the steps above.
            Await _purchaseDetailsProductsView.ViewModel.SaveDataToModelAsync()

        Catch ex As DBConcurrencyException
            'We need this dummy Catch to get round a bug...
            'Application throws DBConcurrencyException when saving the purchases list.
        Catch ex As Exception
            ' Optimistic concurrency conflicts get their own message. Every other error gets the
            ' generic one.
            If IsIXTETORException(ex) AndAlso ExceptionType(ex) = GetType(IXTETOROptimisticConcurrencyViolationException) Then
                MessageBox.Show("Could not save your changes as the purchase has been changed by someone else since you opened it." & vbCrLf & vbCrLf & ExceptionMessage(ex), "Concurrency Violation", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Return False
            Else
                MessageBox.Show("Could not save your changes." & vbNewLine & vbNewLine & ex.Message, "Save Error", MessageBoxButtons.OK)
                Return False
            End If
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Payment needs a supplier and a purchase that has been saved with no pending changes.
    ''' PurchaseNo 0 means it was never added.
    ''' </summary>
    Private Async Sub tsbTakeMonies_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPayMonies.Click
        Try
            If _supplier Is Nothing Then
                MessageBox.Show("You need to assign a supplier to this purchase before you can make a payment.", "No Supplier", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If PurchaseNo = 0 Or DataChanged() Then
                MessageBox.Show("Please apply changes to this purchase before making payment", "Apply Changes Before Making Payment", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim frm As New frmMakePaymentForPurchase With _
                            {.PurchaseNo = PurchaseNo}

            If frm.ShowDialog() = DialogResult.OK Then
                UpdatePaidStatus()
                _initialised = False
                ' Cached values must be fresh before InitEditPurchase reloads the controls.
                Await Task.WhenAll(CachePurchaseValuesAsync()) 'Refresh the old values...
                ' The lines view is built again on the purchase just loaded, the one the form saves, so
                ' the status its lines save sends, its read-only state and its supplier come from it.
                ' (The old view's OnKeyUp comes only from its own grid, which leaves the host.)
                RemoveHandler _purchaseDetailsProductsView.ViewModel.OnLineItemPriceChanged, AddressOf LineItemPriceChanged
                RemoveHandler _purchaseDetailsProductsView.ViewModel.StatusStateMachine.OnOrdered, AddressOf OnOrdered
                RemoveHandler _purchaseDetailsProductsView.ViewModel.StatusStateMachine.OnReceived, AddressOf OnReceived
                InitialiseWpfOrderDetails()
                InitEditPurchase()
                ' In VB, RemoveHandler on a handler that isn't attached does nothing, so this pair
                ' leaves exactly one subscription.
                RemoveHandler _purchase.PropertyChanged, AddressOf PurchasePropertyChanged
                AddHandler _purchase.PropertyChanged, AddressOf PurchasePropertyChanged
                _initialised = True
                If Not Globals.PurchasesForm Is Nothing Then
                    If Not Globals.PurchasesForm.IsDisposed Then Globals.PurchasesForm.ResetListView()
                    UpdateTotals()
                End If
            End If
            ' The dialog is disposed and history refreshed whether or not OK was chosen.
            frm.Dispose()
            PopulatePaymentHistory()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only edit mode caches values. Otherwise the task list is empty and WhenAll completes at
    ''' once.
    ''' </summary>
    Private Async Function CachePurchaseValuesAsync() As Task
        Dim tasks As New List(Of Task)
        If Reason = Globals.FormCreateReasons.fcrEdit Then
            _purchaseContext = IXTETOR.RenvaTraConnector.ContextWithTracking(Nothing)
            tasks.Add(Task.Run(Sub() _purchase = IXTETOR.Purchases.Purchase(PurchaseNo, _purchaseContext)))
        End If
        Await Task.WhenAll(tasks)
    End Function

End Class
