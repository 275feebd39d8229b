Imports System.ComponentModel
Imports Pelviria.Hmrc
Imports Pelviria.MessageBus
Imports Pelviria.Pro.WPF
Imports Pelviria.Pro.WPF.ViewModels.Orders.OrderDetails.StockControl.Differ
Imports Pelviria.Pro.WPF.Views.ViewFactory
Imports Pelviria.Shared.Orders
Imports Unity

Partial Public Class OrderForm
    Inherits Classes.DpiAwareForm
    Implements IMessageBusSubscriber

    Private Async Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Try
            If DataChanged() Then
                If ValidateForm() Then

                    ' Inactive orders get no automatic stock adjustment and no review window. They
                    ' go straight to the save prompt.
                    If _order.StatusContext.IsInactive Then
                        'flow of control
                        'order is inactive don't auto adjust stock
                        'do nothing continue saving as normal
                    Else
                        '###############################################################################################################
                        'process stock quantities here before saving

                        '######################################################################################################
                        'we execute pre order completion rules here
                        _orderDetailsProductsView.ViewModel.DoAutoStockControl()
                        ' DoAutoStockControl must run first so that this list holds the
                        ' adjustments it has just made.
                        Dim changes As List(Of IStockControlChange) = _orderDetailsProductsView.ViewModel.GetStockControlChanges()
                        If changes.Any() Then
                            Dim window As System.Windows.Window = IoC.Container.Resolve(Of IViewFactory)().CreateAutoStockControlView(changes, CInt(Handle))
                            ' A True result accepts the stock changes. A False result, after the
                            ' Not, keeps the form open. A Nothing result stays Nothing after the
                            ' Not and counts as False in the If, so the save goes ahead.
                            Dim remove As Boolean? = window.ShowDialog()
                            remove = Not remove
                            If remove = True Then
                                'pressed the cancel button, so we cannot close, as this needs to go to the previous form
                                Exit Sub
                            End If
                            'auto stock control has been accepted, so save and close the form
                            Await CloseWindow()
                            ' Accepting the stock control review stands in for the "save changes"
                            ' question, so that prompt is skipped here.
                            Exit Sub
                        End If
                        '############################################################################################################
                    End If

                    ' Cancel leaves the form open, and the Finally re-enables the buttons.
                    Dim result As DialogResult = MessageBox.Show("Are you sure you want to save changes to this order?",
                                                                 "Save Changes", MessageBoxButtons.YesNoCancel,
                                                                 MessageBoxIcon.Question)
                    If result = DialogResult.Yes Then
                        'save changes
                        Await CloseWindow()
                    ElseIf result = DialogResult.No Then
                        'close the window without saving changes if the order is in edit mode (existing order)
                        _questionCloseAction = False
                        ' _questionCloseAction is cleared first so that Close does not prompt
                        ' again.
                        DialogResult = DialogResult.No
                        Close()
                    End If
                Else
                    Return
                End If
            Else
                ' With no changes there is nothing to confirm. Closing sees DataChanged as False
                ' and asks nothing.
                Close()
            End If
        Catch ex As Exception
            MessageBox.Show(IXTETOR.Exceptions.ToString(ex))
        Finally
            btnOk.Enabled = True 'The form needs to close, if neither yes or no were chosen then the form will still be open. Hence we need to re-enable the close buttons
            btnApply.Enabled = True
            btnCancel.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' The buttons are disabled to block a second click while the save is awaited. If document
    ''' handling returns False, nothing is saved and the form stays open; if the save reports
    ''' failure, the form also stays open. The caller's Finally turns the buttons back on.
    ''' </summary>
    Private Async Function CloseWindow() As Task
        btnOk.Enabled = False
        btnApply.Enabled = False
        btnCancel.Enabled = False

        'it is possible that a user has made document management changes but not actually clicked apply
        'so we would like to move the associated files to the client folder where necessary
        'if there aren't any changes then it shouldn't do anything, but you must place this before setting HasChanges = false
        If (HandleDocumentManagementChanges()) Then
            If Not Await SaveResults(DataSaveReason.Ok) Then Exit Function
            ' Clearing this flag stops the Closing handler from asking the save question a second
            ' time.
            _questionCloseAction = False
            ' Yes tells the opener that the order was saved. The No path in btnOk_Click closes
            ' without saving.
            DialogResult = DialogResult.Yes
            Close()
        End If

    End Function


    Private Async Sub btnApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnApply.Click
        Try
            If ValidateForm() AndAlso
               MessageBox.Show("Are you sure you want to save changes to this order?", "Save Changes",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                Cursor = Cursors.WaitCursor
                btnOk.Enabled = False
                btnApply.Enabled = False
                btnCancel.Enabled = False

                'it is possible that a user has made document management changes but not actually clicked apply
                'so we would like to move the associated files to the client folder where necessary
                'if there aren't any changes then it shouldn't do anything, but you must place this before setting HasChanges = false
                If (HandleDocumentManagementChanges()) Then
                    ' The title, the caches and the last-modified stamp are only refreshed when
                    ' the save reports success. On failure the form keeps its current state.
                    Dim result As Boolean = Await SaveResults(DataSaveReason.Apply)
                    If result Then
                        ' _initialised stays False while the task scheduler and tasks form are
                        ' rebuilt. Any Closing raised during that time is cancelled.
                        _initialised = False
                        InitTaskScheduler()
                        ProductDetailsCache = Nothing
                        If _taskSchedulerEnabled Then
                            _tasksForm.OrderId = OrderNo
                            _tasksForm.InitControls()
                        End If
                        _initialised = True
                        ' The order list may already be closed, so it is only refreshed while it
                        ' still exists.
                        If OrdersForm IsNot Nothing AndAlso Not OrdersForm.IsDisposed Then
                            OrdersForm.ResetListView()
                        End If
                        'get updated last modified value
                        _order.DbOrder.LastModified = IXTETOR.Orders.LastModified(_order.DbOrder.OrderNo)
                        ' Both copies are taken from the stamp read back after the save, so the
                        ' form and its order agree with the stored value.
                        _lastModified = _order.DbOrder.LastModified
                        OrderHasChanges = False
                        UpdateTitleText()
                    End If

                End If

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Cursor = Cursors.Default
            btnOk.Enabled = True
            btnApply.Enabled = True
            btnCancel.Enabled = True
        End Try
    End Sub


    Private Async Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Try

            ' While txtSKU has focus, Cancel does nothing, so the form stays open.
            If ActiveControl Is txtSKU Then
                Exit Sub
            Else
                If DataChanged() Then

                    If OrderNo <> 0 Then
                        Dim result As DialogResult
                        ' The wording changes only to mention edits that auto stock control made
                        ' when the order loaded.
                        If _orderDetailsProductsView.ViewModel.AutoStockControlMadeChangesOnLoad Then
                            result = MessageBox.Show("Auto Stock control has made changes to this order." & vbCrLf & vbCrLf &
                                "Would you like to save changes to this order before closing?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        Else
                            result = MessageBox.Show("Would you like to save changes to this order before closing?", "Save Changes", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                        End If

                        If result = DialogResult.Yes Then
                            '############################################################################################################
                            'should be in another part of the code - otherwise we have duplicate functionality
                            'this should be for viewing only as auto stock control should take place upon save in the orders form!

                            'here we need to hook into the DoAutoStock method of the orderDetailsProducts view model
                            'and call this
                            If _orderDetailsProductsView.ViewModel.AutoStockControlMadeChangesOnLoad Then
                                ' The review window only appears when auto stock control changed
                                ' the order on load. A False result keeps the form open.
                                Dim changes As List(Of IStockControlChange) = _orderDetailsProductsView.ViewModel.GetStockControlChanges()
                                If changes.Any() Then
                                    Dim window As System.Windows.Window = IoC.Container.Resolve(Of IViewFactory)().CreateAutoStockControlView(changes, CInt(Handle))
                                    Dim remove As Boolean? = window.ShowDialog()
                                    remove = Not remove
                                    If remove = True Then
                                        'pressed the cancel button, so we cannot close, as this needs to go to the previous form
                                        Exit Sub
                                    End If
                                End If
                            End If
                            '############################################################################################################

                            btnOk.Enabled = False 'The form needs to close, if neither yes or no were chosen then the form will still be open. Hence we need to re-enable the close buttons
                            btnApply.Enabled = False
                            btnCancel.Enabled = False


                            'it is possible that a user has made document management changes but not actually clicked apply
                            'so we would like to move the associated files to the client folder where necessary
                            'if there aren't any changes then it shouldn't do anything, but you must place this before setting HasChanges = false
                            If (HandleDocumentManagementChanges()) Then
                                ' Documents are already handled by this point. If validation
                                ' fails, nothing is saved and the form stays open.
                                If ValidateForm() Then
                                    'close the window after saving changes if the order is in edit mode (existing order)
                                    If Not Await SaveResults(DataSaveReason.Close) Then Exit Sub
                                    _questionCloseAction = False
                                    Close()
                                End If
                            Else
                                ' If document handling fails, the form stays open unsaved.
                                Exit Sub
                            End If

                        ElseIf result = DialogResult.No Then 'close the window without saving the new order, delete the pending payment created when creating the order

                            'if the order was in edit more we do not want to delete the payment because this would delete an existing payment and this would be bad.
                            _questionCloseAction = False
                            ' This branch is only reached for existing orders, where OrderNo is
                            ' not zero.
                            DeletePaymentPlanIfUserCancelledBeforeSavingOrder()
                            Close()
                        Else
                            Exit Sub 'the user clicked the red cross on the message box, so do not close the window
                        End If
                    Else
                        ' With OrderNo zero the changes are dropped without asking, and the
                        ' pending payment plan is removed before closing.
                        DeletePaymentPlanIfUserCancelledBeforeSavingOrder()
                        Close()
                    End If
                Else
                    'no changes, close the window.
                    Close()
                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            btnOk.Enabled = True
            btnApply.Enabled = True
            btnCancel.Enabled = True
        End Try
    End Sub

    Private Async Sub frmOrder_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' This cancel only holds when _questionCloseAction is False. Otherwise e.Cancel is set
        ' back to False just below, and the prompts decide instead.
        If Not _initialised Then
            e.Cancel = True
        End If

        Try
            If _questionCloseAction Then

                e.Cancel = False

                If DataChanged() Then

                    ' OrderNo is tested as a Boolean, so any nonzero number counts as True. Only
                    ' existing orders get the save prompt. With OrderNo zero, the close goes ahead
                    ' with no prompt.
                    If OrderNo Then
                        If ValidateForm() Then
                            Dim result As DialogResult =
                        MessageBox.Show("Would you like to save changes to this order before closing?", "Save Changes",
                                        MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                            ' Closing is an Async Sub, so WinForms reads e.Cancel when the handler
                            ' reaches the Await in the Yes branch. That close is therefore cancelled
                            ' before the Await, and the form is closed again only once SaveResults
                            ' reports success; a failed save leaves it open with the changes.
                            If result = DialogResult.Yes Then
                                'save changes and form can close as data is correct
                                e.Cancel = True
                                If Await SaveResults(DataSaveReason.Close) Then
                                    _questionCloseAction = False
                                    Close()
                                End If
                            ElseIf result = DialogResult.No Then
                                'form can close as user has chosen not to save changes
                            End If

                            If result = DialogResult.No Then
                                'we need to remove the payments here, as they no longer have a connection back to the order
                                _questionCloseAction = False
                                DeletePaymentPlanIfUserCancelledBeforeSavingOrder()
                            End If

                            If result = DialogResult.Cancel Then
                                'cancel returns the user to the form to continue changes and disables the closing
                                e.Cancel = True
                            End If

                        Else
                            ' if form is not validated before asking to save changes do not give option to 'save' 

                            e.Cancel = True
                            '#######################################################################################
                            '### disable the window close to force the user to complete the form and expected field values
                            '#######################################################################################

                        End If
                    End If
                Else
                    'no changes form is just closed with OK or cancel

                End If

            End If

            ' The customer list refresh and the unsubscribe run every time Closing fires,
            ' including when e.Cancel ends up True and the form stays open.
            If Not CustomerForm Is Nothing Then
                'this is because we may have added a new phone number!
                CustomerForm.RefreshCustomerList()
            End If

            _messageBus.Unsubscribe("ProductPriceChangedMessage", Me)

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' area for saving changes made in order
    ''' </summary>
    ''' <remarks></remarks>
    Private Async Function SaveResults(ByVal reason As DataSaveReason) As Task(Of Boolean)
        ' Only a failed SaveOrderChanges returns False. An error while refreshing the order list
        ' is shown, but the result is still True.
        If Await SaveOrderChanges(reason) Then
            Try
                'this form next needs to update the changes
                If OrdersForm IsNot Nothing AndAlso Not OrdersForm.IsDisposed Then
                    OrdersForm.ResetListView()
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
            ' This is set after every successful save, whatever the reason.
            Pelviria.Globals.gOrdersPresent = True
            OrderHasChanges = False
            Return True
        Else
            Return False
        End If
    End Function

End Class
